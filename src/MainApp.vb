Imports WeifenLuo.WinFormsUI.Docking

''' <summary>
''' Main window: holds the project, the docked windows, the captions in the chosen language and
''' the serial line to the EnOcean gateway.
''' </summary>
Public Class MainApp
    ''' <summary>
    ''' The open project. Projektwechsel replaces it whole, so code that needs the current project
    ''' reads this field each time rather than keeping its own copy.
    ''' </summary>
    Public MainProjekt As Projekt_Daten_C
    ''' <summary>
    ''' Messages are logged by assigning text to its Fehler property. LogMenu_Click connects its
    ''' Logform to the log window.
    ''' </summary>
    Public FehlerLogger As New Logger
    Public OEM As String = ""
    ''' <summary>
    ''' Port name of the sensor stick, chosen in the Port menu. Unlike the gateway port, it is not
    ''' stored in the project, and SensorMenu_Click only test-opens it.
    ''' </summary>
    Public Sensorport As String = ""

    ''' <summary>
    ''' WithEvents keeps the Handles clause on SelectFromTreeEvent attached even when
    ''' ProjExplMenu_Click assigns a new explorer after the old one was closed.
    ''' </summary>
    Public WithEvents ProjektExplorer As ProjExpl
    Public EnOExplorer As EnOExpl
    Public LogFenster As Log

    ' Bytes read from the gateway that do not yet form a whole frame.
    Dim Empfang As New List(Of Byte)

    ''' <summary>
    ''' Captions in the chosen language. Beschriften fills them once, from the constructor.
    ''' Sprache_Click only saves the setting, so a language switch shows after the next start.
    ''' </summary>
    Public Abbrechen, Aktion, Alle, AlleSchließen, Argument, Auslöser, auswahllöschen, Beschreibung, Bewegungerkannt,
        Bewegungsmelder_Typ1, Bewegungsmelder_Typ2, BewegungsmelderA50701, BewegungsmelderA50702A50703, CO2sensor_Typ1,
        CO2sensorA50904, DT8Farbtemperatur, DT8Up, DT8Down, DT8FarbtemperaturOverride, DunkleralsArgument, HelleralsArgument,
        Eigenschaften, Ereigniss, Ereigniss2, Funktion, GehezuSzene, Gruppen, GruppeText, Helligkeitinprozent, Helligkeitsänderung,
        Helligkeitsänderungmin1, Helligkeitsregelung, Helligkeitsregelungmin1, Helligkeitssensor_Typ1, Helligkeitssensor_Typ2,
        Helligkeitssensor_Typ3, Helligkeitssensor_Typ4, Helligkeitssensor_Typ5, HelligkeitssensorA50601, HelligkeitssensorA50602,
        HelligkeitssensorA50801, HelligkeitssensorD10601, HelligkeitssensorD21441, HexAdresse, Hinzufügen,
        KeineGültigeAdresseBittenur8stelligeHexadezimaleAdresseneingeben, KeinoffenerPort, Kurzadresse, LevelOverride, Löschen,
        Messung, Mischpult, Nichtbetätigt, Pfadnichtgefunden, Projektiert, Verfügbar, VerfügbareLöschen, Schalter, SchalterRPS,
        schonvergeben, Signalstärke, StarteTimer, StoppeTimer, StarteBewegungsmelder, StoppeBewegungsmelder, StarteHelligkeitssensor,
        StoppeHelligkeitssensor, Steigung, Steuerung, Szene2Text, Szenen, SzeneSpeichern, TasterA0, TasterA1, TasterB0, TasterB1,
        WippeA, WippeB, Wert, Wirklichentfernen, ZielBallast, ZielordnerÖffnen, zuweisen, ZuweisungErstellen, ZuweisungLöschen,
        Zuweisungsliste As String

    ''' <summary>
    ''' Lookup tables that the constructor fills, mapping an index to a displayed value. VB array
    ''' bounds are inclusive, so Farbtemparray has 181 entries, 0 to 180.
    ''' </summary>
    Public Farbtemparray(180) As Integer
    Public zeitarray(255) As String
    Public offsetarray(20) As Double
    Public anstiegarray(200) As Double
    Public luxarray(40) As Integer
    Public powerarray(19) As Integer

    Public Sub New()
        InitializeComponent()
        Beschriften()
        ' Steps of 50: index 0 gives 2000, index 10 gives 2500, index 180 gives 11000.
        For i = 0 To 180
            Farbtemparray(i) = 2000 + 50 * i
        Next
        For i = 0 To 255
            ' Three ranges. 0 to 59 are seconds ("59 s"); 60 to 119 are minutes from 1 ("60" gives
            ' "1 min"); 120 to 255 are hours from 1 ("120" gives "1 h", "255" gives "136 h"). The
            ' & binds after the subtraction.
            zeitarray(i) = If(i < 60, i & " s", If(i < 120, i - 59 & " min", i - 119 & " h"))
        Next
        For i = 0 To 20
            ' 0 to 100 in steps of 5.
            offsetarray(i) = 5 * i
        Next
        For i = 0 To 200
            ' Index 0 gives -2, 100 gives 0, 200 gives 2. Rounding to two places removes binary
            ' float noise, such as 0.02 * 3 not being exactly 0.06.
            anstiegarray(i) = Math.Round(-2 + 0.02 * i, 2)
        Next
        For i = 0 To 40
            ' 0 to 2000 in steps of 50.
            luxarray(i) = 50 * i
        Next
        For i = 0 To 19
            ' 1 to 20.
            powerarray(i) = i + 1
        Next
        ' NeuesProjekt must run after Beschriften, because it reads DeutschMenu.Checked to choose
        ' the project name.
        MainProjekt = NeuesProjekt()
    End Sub

    Private Sub Beschriften()
        ' "leer" (never chosen) follows the UI culture.
        Dim Deutsch As Boolean = If(My.Settings.Language = "leer", Globalization.CultureInfo.CurrentUICulture.TwoLetterISOLanguageName = "de", My.Settings.Language = "Deutsch")
        DeutschMenu.Checked = Deutsch
        EnglishMenu.Checked = Not Deutsch
        ' Returns the first argument for German and the second for English.
        Dim T = Function(de As String, en As String) If(Deutsch, de, en)
        Abbrechen = T("Abbrechen", "Cancel")
        Aktion = T("Aktion", "Action")
        Alle = T("Alle", "All")
        AlleSchließen = T("Alle schließen", "Close all")
        Argument = "Argument"
        Auslöser = T("Auslöser", "Trigger")
        auswahllöschen = T("Auswahl löschen", "Delete selection")
        Beschreibung = T("Beschreibung", "Description")
        Bewegungerkannt = T("Bewegung erkannt", "Motion detected")
        Bewegungsmelder_Typ1 = T("Bewegungsmelder_Typ1", "Motion detector_typ1")
        Bewegungsmelder_Typ2 = T("Bewegungsmelder_Typ2", "Motion detector_typ2")
        BewegungsmelderA50701 = T("Bewegungsmelder A5-07-01", "Motion detector A5-07-01")
        BewegungsmelderA50702A50703 = T("Bewegungsmelder A5-07-02/03", "Motion detector A5-07-02/03")
        CO2sensor_Typ1 = T("CO2 Sensor_Typ1", "CO2 sensor_typ1")
        CO2sensorA50904 = T("CO2 Sensor A5-09-04", "CO2 sensor A5-09-04")
        DT8Farbtemperatur = T("DT8 Farbtemperatur", "DT8 color temperature")
        DT8Up = T("DT8 Farbtemperatur kälter", "DT8 color temp. colder")
        DT8Down = T("DT8 Farbtemperatur wärmer", "DT8 color temp. warmer")
        DT8FarbtemperaturOverride = T("DT8 Farbtemperatur Override", "DT8 color temp. override")
        DunkleralsArgument = T("Dunkler als Argument", "Darker than argument")
        HelleralsArgument = T("Heller als Argument", "Brighter than argument")
        Eigenschaften = T("Eigenschaften", "Properties")
        Ereigniss = T("Ereigniss", "Event")
        ' The same word with a leading space, for appending to other text.
        Ereigniss2 = " " & Ereigniss
        Funktion = T("Funktion", "Function")
        GehezuSzene = T("Gehe zu Szene ", "Go to scene ")
        Gruppen = T("Gruppen", "Groups")
        GruppeText = T("Gruppe ", "Group ")
        Helligkeitinprozent = T("Helligkeit in %", "Brightness in %")
        Helligkeitsänderung = T("Helligkeitsänderung", "Brightness change")
        ' Built from Helligkeitsänderung, so it must come after that assignment; the same applies
        ' to Helligkeitsregelungmin1 and SchalterRPS.
        Helligkeitsänderungmin1 = Helligkeitsänderung & " (min. 1)"
        Helligkeitsregelung = T("Helligkeitsregelung", "Brightness control")
        Helligkeitsregelungmin1 = Helligkeitsregelung & " (min. 1)"
        ' Shared prefix for the sensor captions. The profile suffixes stay untranslated, e.g.
        ' "Brightness sensor A5-06-01".
        Dim Sensor As String = T("Helligkeitssensor", "Brightness sensor")
        Helligkeitssensor_Typ1 = Sensor & T("_Typ1", "_typ1")
        Helligkeitssensor_Typ2 = Sensor & T("_Typ2", "_typ2")
        Helligkeitssensor_Typ3 = Sensor & T("_Typ3", "_typ3")
        Helligkeitssensor_Typ4 = Sensor & T("_Typ4", "_typ4")
        Helligkeitssensor_Typ5 = Sensor & T("_Typ5", "_typ5")
        HelligkeitssensorA50601 = Sensor & " A5-06-01"
        HelligkeitssensorA50602 = Sensor & " A5-06-02"
        HelligkeitssensorA50801 = Sensor & " A5-08-01"
        HelligkeitssensorD10601 = Sensor & " D1-06-01"
        HelligkeitssensorD21441 = Sensor & " D2-14-41"
        HexAdresse = T("Hex-Adresse", "Hex address")
        Hinzufügen = T("Hinzufügen", "Add")
        KeineGültigeAdresseBittenur8stelligeHexadezimaleAdresseneingeben = T("Keine gültige Adresse! Bitte nur 8-stellige hexadezimale Adressen eingeben.", "No valid address! Please enter 8-digit hexadecimal addresses only.")
        KeinoffenerPort = T("Kein offener Port", "No open port")
        Kurzadresse = T("Kurzadresse", "Short address")
        LevelOverride = T("Level Override", "Level override")
        Löschen = T("Löschen", "Delete")
        Messung = T("Messung", "Measurement")
        Mischpult = T("Mischpult", "Mixing console")
        Nichtbetätigt = T("Nicht betätigt", "Not pressed")
        Pfadnichtgefunden = T("Pfad nicht gefunden", "Path not found")
        Projektiert = T("Projektiert", "Configured")
        Verfügbar = T("Verfügbar", "Available")
        VerfügbareLöschen = T("Verfügbare löschen", "Delete available")
        Schalter = T("Schalter", "Switch")
        SchalterRPS = Schalter & " RPS F6-02-01"
        schonvergeben = T("Name schon vergeben", "Name already taken")
        Signalstärke = T("Signalstärke:", "Signal strength:")
        StarteTimer = T("Starte Timer", "Start timer")
        StoppeTimer = T("Stoppe Timer", "Stop timer")
        StarteBewegungsmelder = T("Starte Bewegungsmelder", "Start motion detector")
        StoppeBewegungsmelder = T("Stoppe Bewegungsmelder", "Stop motion detector")
        StarteHelligkeitssensor = T("Starte Helligkeitssensor", "Start brightness sensor")
        StoppeHelligkeitssensor = T("Stoppe Helligkeitssensor", "Stop brightness sensor")
        Steigung = T("Steigung: ", "Slope: ")
        Steuerung = T("Steuerung", "Control device")
        Szene2Text = T("Szene ", "Scene ")
        Szenen = T("Szenen", "Scenes")
        SzeneSpeichern = T("Szene speichern", "Store scene")
        TasterA0 = T("Taster A0", "Button A0")
        TasterA1 = T("Taster A1", "Button A1")
        TasterB0 = T("Taster B0", "Button B0")
        TasterB1 = T("Taster B1", "Button B1")
        WippeA = T("Wippe A", "Rocker A")
        WippeB = T("Wippe B", "Rocker B")
        Wert = T("Wert:", "Value:")
        Wirklichentfernen = T("Wirklich entfernen?", "Really remove?")
        ZielBallast = T("Ziel/Ballast", "Target/Ballast")
        ZielordnerÖffnen = T("Zielordner öffnen", "Open target folder")
        zuweisen = T("zuweisen", "assign")
        ZuweisungErstellen = T("Zuweisung erstellen", "Create assignment")
        ZuweisungLöschen = T("Zuweisung löschen", "Delete assignment")
        Zuweisungsliste = T("Zuweisungsliste", "Assignment list")
    End Sub

    Private Function NeuesProjekt() As Projekt_Daten_C
        Dim Projekt As New Projekt_Daten_C
        ' The root key. Device keys extend it ("P1-D…") and tree keys are split on "-", so it must
        ' not contain a dash.
        Projekt.Key = "P1"
        ' The name follows the language menu, which Beschriften has already checked.
        Projekt.Name = If(DeutschMenu.Checked, "Projekt", "Project")
        Return Projekt
    End Function

    Private Sub MainApp_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Opens the three tool windows through their click handlers. Auswerten needs EnOExplorer,
        ' and AddGerät and GetSlaves need ProjektExplorer; these exist only once the handlers have
        ' run.
        ProjExplMenu.PerformClick()
        EnOExplMenu.PerformClick()
        LogMenu.PerformClick()
    End Sub

    ''' <summary>
    ''' Activates the docked window whose Name is Key; False when none is open.
    ''' </summary>
    Private Function Aktivieren(ByVal Key As String) As Boolean
        ' Compares the control Name exactly. An existing window is reused only if its Name equals
        ' the given key.
        For Each Fenster In DockPanel1.Contents.OfType(Of DockContent).ToList
            If Fenster.Name = Key Then
                Fenster.Activate()
                Return True
            End If
        Next
        Return False
    End Function

    Public Sub CloseMultipleDockContent(ByVal Key As String)
        For Each Fenster In DockPanel1.Contents.OfType(Of DockContent).ToList
            ' Substring match, so a device key such as "P1-D0000000A" also closes that device's
            ' "-B03", "-T01" and "-Gr" windows. ToList takes a snapshot because Close removes
            ' entries from Contents during the loop.
            If Fenster.Name.Contains(Key) Then Fenster.Close()
        Next
    End Sub

    Public Sub EnOListSelect(ByVal Key As String)
        ' An unknown key finds Nothing and opens nothing. AndAlso means Aktivieren runs only for a
        ' sensor that exists.
        Dim Sensor = MainProjekt.EnOcean.Switch.Find(Function(s) s.Key = Key)
        If Not IsNothing(Sensor) AndAlso Not Aktivieren(Key) Then
            Dim Fenster As New Switch(Me)
            Fenster.Switch_Daten = Sensor
            Fenster.Show(DockPanel1, DockState.Document)
        End If
    End Sub

    Public Sub SwitchNameChanged(ByVal Key As String)
        ' Every open Switch window gets the key; deciding whether the key concerns it is left to
        ' the window.
        For Each Fenster In DockPanel1.Contents.OfType(Of Switch).ToList
            Fenster.TextChange(Key)
        Next
    End Sub

    ''' <summary>
    ''' Opens the window behind a clicked ballast, timer, group or scene node.
    ''' </summary>
    Private Sub ProjektExplorer_SelectFromTreeEvent(ByVal Key As String) Handles ProjektExplorer.SelectFromTreeEvent
        ' Handles only three-part keys such as "P1-D0000000A-B03" ("P1", "D0000000A", "B03"). The
        ' project node "P1" and device nodes "P1-D…" are ignored. Parts 0 and 1 rebuild the device
        ' key.
        Dim Teile As String() = Key.Split("-")
        If Teile.Length <> 3 Then Return
        Dim Gerät = MainProjekt.Geräte.Find(Function(g) g.Key = Teile(0) & "-" & Teile(1))
        If IsNothing(Gerät) Then Return
        ' Group and scene nodes both open the same mixing console window for the device.
        If Teile(2) = "Gr" Or Teile(2) = "Sz" Then
            ' An empty Key marks a console that has not been set up yet. It gets the device key
            ' plus "-Gr", a caption in the current language, and the device's ID.
            If Gerät.Pult.Key = "" Then
                Gerät.Pult.Key = Gerät.Key & "-Gr"
                Gerät.Pult.Name = Mischpult & " " & Gerät.Name
                Gerät.Pult.ID = Gerät.ID
            End If
            If Not Aktivieren(Gerät.Pult.Key) Then
                Dim Fenster As New Pult(Me)
                Fenster.Pult_Daten = Gerät.Pult
                Fenster.Show(DockPanel1, DockState.Document)
            End If
        ElseIf Teile(2) Like "B##" AndAlso Not Aktivieren(Key) Then
            Dim Fenster As New Ballast(Me)
            Fenster.Ballast_Daten = Gerät.Ballasts.Find(Function(b) b.Key = Key)
            ' A key whose ballast is not in the device's list shows no window.
            If IsNothing(Fenster.Ballast_Daten) Then Return
            ' Renaming in the ballast window is passed on to the tree node.
            AddHandler Fenster.NameChangedEvent, AddressOf ProjektExplorer.UpdateTreeName
            Fenster.Show(DockPanel1, DockState.Document)
        ElseIf Teile(2) Like "T##" AndAlso Not Aktivieren(Key) Then
            Dim Fenster As New Switch(Me)
            ' "T07" becomes index 7, matching the 1-based slots that AddGerät fills. Timers reuse
            ' the Switch window.
            Fenster.Switch_Daten = Gerät.Timer(CInt(Teile(2).Substring(1)))
            Fenster.Show(DockPanel1, DockState.Document)
        End If
    End Sub

    Public Sub AddGerät(ByVal ID As UInt32, ByVal Generation As UInt32, ByVal PN As Integer, ByVal SN As UInt64, ByVal Boot As UInt32)
        Dim Gerät As New Device_Daten_C
        ' Eight uppercase hex digits with zero padding: ID &H1A2B gives key "P1-D00001A2B" and
        ' name "00001A2B".
        Gerät.Key = "P1-D" & Hex(ID).PadLeft(8, "0")
        Gerät.Name = Hex(ID).PadLeft(8, "0")
        Gerät.ID = ID
        Gerät.Generation = Generation
        Gerät.PN = PN
        Gerät.SN = SN
        Gerät.Boot = Boot
        ' Fills slots 1 to 16, keyed "-T01" to "-T16". SelectFromTreeEvent maps these keys back to
        ' the slots.
        For i = 1 To 16
            Gerät.Timer(i) = New EnO_Switch_Daten_C
            Gerät.Timer(i).Type = "Timer"
            Gerät.Timer(i).Key = Gerät.Key & "-T" & i.ToString.PadLeft(2, "0")
            Gerät.Timer(i).Name = "Timer " & i
        Next
        ' Timer 16 is relabelled after the loop has named it.
        Gerät.Timer(16).Name = "Timer 16 (Autostart)"
        MainProjekt.Geräte.Add(Gerät)
        ProjektExplorer.UpdateTree()
    End Sub

    ''' <summary>
    ''' Asks every short address of the controller for its status; the answers create the ballasts.
    ''' </summary>
    Public Sub GetSlaves(ByVal ID As UInt32)
        Dim Fortschritt As New Global.EVVIVO.Wait
        Fortschritt.ProgressBar1.Value = 0
        Fortschritt.Show(Me)
        For Adr = 0 To 63
            Dim Frame As New EnOcean_Frame(Me)
            ' The high byte is the DALI address byte 0AAAAAA1: the short address shifted left,
            ' with the selector bit set for a command. Short address 5 gives &H0B. Auswerten
            ' undoes this with D(4) >> 1.
            Frame.TransmitDaliFrame(((2 * Adr + 1) << 8) Or DALI_CMD.CMD_QUERY_STATUS, ID)
            Fortschritt.ProgressBar1.Value = Adr + 1
            ' Waiting lets Timer2 read and parse the answers while the queries go out. The 64
            ' queries take about 3.8 s, and a final 200 ms catches late replies.
            Wait(60)
        Next
        Wait(200)
        Fortschritt.Dispose()
        Dim Gerät = MainProjekt.Geräte.Find(Function(g) g.ID = ID)
        ' The count reflects the ballasts that Auswerten created from the status answers that
        ' arrived.
        If Not IsNothing(Gerät) Then Gerät.Ballastanzahl = Gerät.Ballasts.Count
        ProjektExplorer.UpdateTree()
    End Sub

    ''' <summary>
    ''' Waits while the message loop keeps running, so timers tick and answers are read.
    ''' </summary>
    Public Sub Wait(ByVal ms As Integer)
        ' Busy-waits while Application.DoEvents keeps the message loop turning. Other UI events,
        ' including menu clicks, can therefore run inside the wait. Sleep(1) keeps the loop from
        ' spinning a full core.
        Dim Ende As Date = Date.Now.AddMilliseconds(ms)
        Do While Date.Now < Ende
            Application.DoEvents()
            Threading.Thread.Sleep(1)
        Loop
    End Sub

    Public Sub AutomaticPort()
        If Not SerialPort1.IsOpen Then
            ' A port saved in the project is the only one tried. Otherwise every port name the
            ' system lists is tried, and the first that opens is kept. Open failures are
            ' swallowed, and the next port is tried.
            Dim Namen As String() = If(MainProjekt.Port <> "", {MainProjekt.Port}, IO.Ports.SerialPort.GetPortNames)
            For Each Anschluss In Namen
                Try
                    SerialPort1.PortName = Anschluss
                    SerialPort1.Open()
                    Exit For
                Catch ex As Exception
                End Try
            Next
            If SerialPort1.IsOpen Then
                FehlerLogger.Fehler = "Port " & SerialPort1.PortName
            Else
                FehlerLogger.Fehler = KeinoffenerPort
            End If
        End If
        ' Polling starts only on an open port. A port that was already open just restarts the
        ' timer.
        If SerialPort1.IsOpen Then Timer2.Start()
    End Sub

    ''' <summary>
    ''' Cuts ESP3 frames out of the bytes read; a frame with a bad CRC is dropped and the search
    ''' goes on at the next sync byte.
    ''' </summary>
    Private Sub Timer2_Tick(sender As Object, e As EventArgs) Handles Timer2.Tick
        Try
            If SerialPort1.IsOpen AndAlso SerialPort1.BytesToRead > 0 Then
                ' The buffer is sized to the bytes waiting. Read may return fewer, so Take keeps
                ' only the bytes actually read. After a read error is logged, parsing continues on
                ' what is already buffered.
                Dim Puffer(SerialPort1.BytesToRead - 1) As Byte
                Empfang.AddRange(Puffer.Take(SerialPort1.Read(Puffer, 0, Puffer.Length)))
            End If
        Catch ex As Exception
            FehlerLogger.Fehler = ex.Message
        End Try
        Do
            ' &H55 is the ESP3 sync byte. With no sync byte anywhere, the whole buffer is unusable
            ' and is cleared.
            Dim Start As Integer = Empfang.IndexOf(&H55)
            If Start < 0 Then
                Empfang.Clear()
                Exit Do
            End If
            Empfang.RemoveRange(0, Start)
            ' The header needs 6 bytes: sync, data length (2 bytes), optional length, packet type
            ' and header CRC. Fewer bytes stay buffered for the next tick.
            If Empfang.Count < 6 Then Exit Do
            Dim Frame As New EnOcean_Frame(Me)
            ' The data length is big-endian: bytes &H00, &H0A give 10.
            Frame.DataLength = CShort(Empfang(1)) << 8 Or Empfang(2)
            Frame.OptDataLength = Empfang(3)
            Frame.PacketType = Empfang(4)
            ' 6 header bytes, data, optional data and 1 data CRC. Data 10 and optional 7 give 24.
            Dim Länge As Integer = 7 + Frame.DataLength + Frame.OptDataLength
            ' Removing only the sync byte means a real frame that starts inside the discarded
            ' bytes is still found.
            If Frame.CheckHeaderCRC() <> Empfang(5) Then
                Empfang.RemoveAt(0)
                Continue Do
            End If
            ' An incomplete frame stays buffered, from its sync byte on, until later ticks bring
            ' the rest.
            If Empfang.Count < Länge Then Exit Do
            ' Data starts right after the header at offset 6, and the optional data follows it.
            Frame.Data.AddRange(Empfang.GetRange(6, Frame.DataLength))
            Frame.OptData.AddRange(Empfang.GetRange(6 + Frame.DataLength, Frame.OptDataLength))
            If Frame.CheckDataCRC() <> Empfang(Länge - 1) Then
                Empfang.RemoveAt(0)
                Continue Do
            End If
            ' The frame is removed before evaluation, so its bytes are not parsed again.
            Empfang.RemoveRange(0, Länge)
            Auswerten(Frame)
        Loop
    End Sub

    Private Sub Auswerten(ByVal Frame As EnOcean_Frame)
        Dim D As List(Of Byte) = Frame.Data
        ' Packet type 1 is an ESP3 radio telegram. D(0) is the RORG byte, and the last five data
        ' bytes are the sender ID and status. OptData(5) is the signal strength in dBm.
        If Frame.PacketType = 1 AndAlso D.Count >= 6 AndAlso Frame.OptData.Count >= 6 Then
            ' The four sender-ID bytes become eight hex digits, matching the 8-digit hex addresses
            ' used elsewhere.
            Dim ID As String = String.Concat(D.GetRange(D.Count - 5, 4).Select(Function(b) b.ToString("X2")))
            ' Only the payload between the RORG byte and the sender ID.
            Dim Werte As List(Of Byte) = D.GetRange(1, D.Count - 6)
            Dim Typ As Integer = -1
            ' The Typ codes go to the EnOcean list. -1 marks a telegram that is not recognised,
            ' which includes every 4BS telegram that is not a teach-in with a known profile.
            Select Case D(0)
                Case &HF6
                    Typ = 0
                Case &HA5
                    ' Reversed so that Werte(0) is DB0 and Werte(3) is DB3.
                    Werte.Reverse()
                    ' Teach-in telegram (DB0 bit 3 clear) that carries its EEP (DB0 bit 7 set).
                    If Werte.Count = 4 AndAlso (Werte(0) And &H88) = &H80 Then
                        ' FUNC (the top 6 bits of DB3) times 1000 plus TYPE (the low 2 bits of DB3
                        ' followed by the top 5 bits of DB2). For A5-07-01, DB3 is &H1C and DB2 is
                        ' &H08, so 7 * 1000 + 1 = 7001.
                        Dim Profil As Integer = (Werte(3) >> 2) * 1000 + (((Werte(3) And 3) << 5) Or (Werte(2) >> 3))
                        Select Case Profil
                            Case 7001 : Typ = 1
                            Case 7002, 7003 : Typ = 2
                            Case 6001 : Typ = 3
                            Case 6002 : Typ = 4
                            Case 8001 : Typ = 5
                            Case 9004 : Typ = 8
                        End Select
                    End If
                Case &HD1
                    Typ = 6
                Case &HD2
                    Typ = 7
                Case &H35
                    Typ = 10
                Case &H30
                    Typ = 11
                    ' The RORG byte is put back in front of the values.
                    Werte.Insert(0, &H30)
            End Select
            ' Values are sent as decimal text, each followed by a comma: bytes 8 and 255 give
            ' "8,255,".
            EnOExplorer.UpdateEnOList(ID, Frame.OptData(5), Typ, String.Concat(Werte.Select(Function(b) b & ",")))
        ElseIf Frame.PacketType = 7 AndAlso D.Count >= 7 AndAlso Frame.OptData.Count >= 8 Then
            ' Bytes 4 to 7 of the optional data, big-endian, identify the answering controller,
            ' which is matched against device IDs. Answers from unknown devices are dropped.
            Dim ID As UInt32 = CUInt(Frame.OptData(4)) << 24 Or CUInt(Frame.OptData(5)) << 16 Or CUInt(Frame.OptData(6)) << 8 Or Frame.OptData(7)
            Dim Gerät = MainProjekt.Geräte.Find(Function(g) g.ID = ID)
            If IsNothing(Gerät) Then Return
            ' Drops the selector bit that GetSlaves set: &H0B gives short address 5.
            Dim Adr As Integer = D(4) >> 1
            Dim Ballast = Gerät.Ballasts.Find(Function(b) b.Adr = Adr)
            ' D(5) repeats the query command and D(6) holds the answer.
            Select Case D(5)
                Case DALI_CMD.CMD_QUERY_STATUS
                    If IsNothing(Ballast) Then
                        Ballast = New Ballast_Daten_C
                        ' The two-digit padding ("-B05") produces the "B##" form that
                        ' SelectFromTreeEvent expects.
                        Ballast.Key = Gerät.Key & "-B" & Adr.ToString.PadLeft(2, "0")
                        Ballast.Name = "Ballast_" & Adr
                        Ballast.ID = ID
                        Ballast.Adr = Adr
                        Gerät.Ballasts.Add(Ballast)
                        ' The list is re-sorted after each insert.
                        Gerät.Ballasts.Sort()
                    End If
                    Ballast.Status = D(6)
                Case DALI_CMD.CMD_QUERY_GROUPS_0_7
                    ' Groups 0 to 7 replace the low byte and keep the high byte: 0x0300 with
                    ' answer 5 gives 0x0305. Group answers for a ballast not yet created by a
                    ' status answer are ignored.
                    If Not IsNothing(Ballast) Then Ballast.Gruppen = (Ballast.Gruppen And &HFF00) Or D(6)
                Case DALI_CMD.CMD_QUERY_GROUPS_8_15
                    ' Groups 8 to 15 replace the high byte and keep the low byte.
                    If Not IsNothing(Ballast) Then Ballast.Gruppen = (Ballast.Gruppen And &HFF) Or (CUShort(D(6)) << 8)
            End Select
        End If
    End Sub

    Public Sub Speichern(ByVal Datei As String)
        ' The file name is recorded before writing, so it is set even if writing then fails.
        MainProjekt.Datei = Datei
        Using Strom As New IO.StreamWriter(Datei)
            Dim Serializer As New Xml.Serialization.XmlSerializer(GetType(Projekt_Daten_C))
            Serializer.Serialize(Strom, MainProjekt)
        End Using
    End Sub

    Public Sub Öffnen(ByVal Datei As String)
        Using Strom As New IO.StreamReader(Datei)
            Dim Serializer As New Xml.Serialization.XmlSerializer(GetType(Projekt_Daten_C))
            ' Projektwechsel replaces MainProjekt, so Datei has to be set after this call; setting
            ' it before would set it on the old project.
            Projektwechsel(CType(Serializer.Deserialize(Strom), Projekt_Daten_C))
        End Using
        MainProjekt.Datei = Datei
    End Sub

    Private Sub Projektwechsel(ByVal Projekt As Projekt_Daten_C)
        ' Only document windows, which show data of the old project, are closed. The docked
        ' explorers and the log stay open and are refilled below.
        For Each Fenster In DockPanel1.Contents.OfType(Of DockContent).ToList
            If Fenster.DockState = DockState.Document Then Fenster.Close()
        Next
        MainProjekt = Projekt
        ' This needs EnOExplorer to exist, which MainApp_Load ensures.
        EnOExplorer.LoadEno(MainProjekt.EnOcean.Switch)
        ProjektExplorer.UpdateTree()
    End Sub

    Private Sub NeuMenu_Click(sender As Object, e As EventArgs) Handles NeuMenu.Click
        Projektwechsel(NeuesProjekt())
    End Sub

    Private Sub ÖffnenMenu_Click(sender As Object, e As EventArgs) Handles ÖffnenMenu.Click
        Using Dialog As New OpenFileDialog
            Dialog.Filter = "XML|*.xml|*|*.*"
            If Dialog.ShowDialog(Me) = DialogResult.OK Then Öffnen(Dialog.FileName)
        End Using
    End Sub

    Private Sub SpeichernMenu_Click(sender As Object, e As EventArgs) Handles SpeichernMenu.Click
        ' A project without a file goes through Save As.
        If String.IsNullOrEmpty(MainProjekt.Datei) Then
            SpeichernUnterMenu.PerformClick()
        Else
            Speichern(MainProjekt.Datei)
        End If
    End Sub

    Private Sub SpeichernUnterMenu_Click(sender As Object, e As EventArgs) Handles SpeichernUnterMenu.Click
        Using Dialog As New SaveFileDialog
            Dialog.Filter = "XML|*.xml"
            If Dialog.ShowDialog(Me) = DialogResult.OK Then Speichern(Dialog.FileName)
        End Using
    End Sub

    Private Sub BeendenMenu_Click(sender As Object, e As EventArgs) Handles BeendenMenu.Click
        Close()
    End Sub

    Private Sub PortMenu_DropDownOpening(sender As Object, e As EventArgs) Handles PortMenu.DropDownOpening
        ' Both submenus are rebuilt on each opening, so they list the ports present at that
        ' moment.
        GatewayPortMenu.DropDownItems.Clear()
        SensorPortMenu.DropDownItems.Clear()
        For Each Anschluss In IO.Ports.SerialPort.GetPortNames
            Dim Gateway = GatewayPortMenu.DropDownItems.Add(Anschluss, Nothing, AddressOf GatewayPort_Click)
            CType(Gateway, ToolStripMenuItem).Checked = (Anschluss = MainProjekt.Port)
            ' Each item's lambda sets Sensorport to that item's own port name.
            Dim Stick = SensorPortMenu.DropDownItems.Add(Anschluss, Nothing, Sub() Sensorport = Anschluss)
            CType(Stick, ToolStripMenuItem).Checked = (Anschluss = Sensorport)
        Next
    End Sub

    Private Sub GatewayPort_Click(sender As Object, e As EventArgs)
        ' Stored in the project, so it is saved with it, and from now on AutomaticPort tries only
        ' this port.
        MainProjekt.Port = CType(sender, ToolStripItem).Text
        ' AutomaticPort opens nothing while the port is open, so the old port is stopped and
        ' closed first.
        Timer2.Stop()
        SerialPort1.Close()
        AutomaticPort()
    End Sub

    Private Sub ProjExplMenu_Click(sender As Object, e As EventArgs) Handles ProjExplMenu.Click
        If IsNothing(ProjektExplorer) OrElse ProjektExplorer.IsDisposed Then ProjektExplorer = New ProjExpl(Me)
        ProjektExplorer.Show(DockPanel1, DockState.DockLeft)
    End Sub

    Private Sub EnOExplMenu_Click(sender As Object, e As EventArgs) Handles EnOExplMenu.Click
        If IsNothing(EnOExplorer) OrElse EnOExplorer.IsDisposed Then
            EnOExplorer = New EnOExpl(Me)
            ' The Switch list is handed over only on creation. After a project change,
            ' Projektwechsel supplies the new list through LoadEno.
            EnOExplorer.Switch = MainProjekt.EnOcean.Switch
        End If
        EnOExplorer.Show(DockPanel1, DockState.DockRight)
    End Sub

    Private Sub LogMenu_Click(sender As Object, e As EventArgs) Handles LogMenu.Click
        If IsNothing(LogFenster) OrElse LogFenster.IsDisposed Then LogFenster = New Log(Me)
        ' Done on every click, so the logger follows a recreated log window.
        FehlerLogger.Logform = LogFenster
        LogFenster.Show(DockPanel1, DockState.DockBottom)
    End Sub

    Private Sub SensorMenu_Click(sender As Object, e As EventArgs) Handles SensorMenu.Click
        ' Only one sensor window at a time: an open one is brought forward instead.
        If Aktivieren("Sensor") Then Return
        ' An unusable port is logged, and no window opens that could not reach the stick.
        Try
            ' Opening and disposing a port tests whether it can be used. An empty or unavailable
            ' port name throws, and the error is logged.
            Using Probe As New IO.Ports.SerialPort(Sensorport)
                Probe.Open()
            End Using
        Catch ex As Exception
            FehlerLogger.Fehler = "Sensor: " & ex.Message
            Return
        End Try
        Dim Fenster As New Sensor(Me)
        Fenster.Show(DockPanel1, DockState.Document)
    End Sub

    Private Sub InfoMenu_Click(sender As Object, e As EventArgs) Handles InfoMenu.Click
        Using Fenster As New Info(Me)
            Fenster.ShowDialog(Me)
        End Using
    End Sub

    Private Sub Sprache_Click(sender As Object, e As EventArgs) Handles DeutschMenu.Click, EnglishMenu.Click
        ' Beschriften reads this setting when the window is built, so the captions change only at
        ' the next start.
        My.Settings.Language = CType(sender, ToolStripMenuItem).Text
        My.Settings.Save()
        DeutschMenu.Checked = (sender Is DeutschMenu)
        EnglishMenu.Checked = (sender Is EnglishMenu)
    End Sub
End Class
