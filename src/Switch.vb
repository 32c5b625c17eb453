''' <summary>
''' Edits the connection list of one sensor or switch entry held in Switch_Daten, inside a docking
''' window. Each connection ties a trigger (ComboBox3) and an action (ComboBox4) to a target key
''' (ComboBox2) on a device (ComboBox1), plus an optional argument (ComboBox5). The Load handler
''' fills the trigger and action lists from the entry's Type string. The combo boxes' change
''' handlers then chain: choosing a device or action rebuilds the target and argument lists, and
''' choosing a target or argument redraws a preview chart. Add and remove write straight into
''' Switch_Daten.Connections and then call ShowConnections, which rebuilds the grid; clicking a grid
''' row copies its values back into the combo boxes.
''' </summary>
Public Class Switch
    Inherits WeifenLuo.WinFormsUI.Docking.DockContent
    ''' <summary>
    ''' Read by Load for Type, Name, Key and Connections, so the caller must set it after
    ''' construction and before the window loads. The add and remove handlers change its Connections
    ''' list in place.
    ''' </summary>
    Public Switch_Daten As EnO_Switch_Daten_C
    ''' <summary>
    ''' Supplies the localized texts, the lookup arrays (zeitarray, Farbtemparray, luxarray and
    ''' others) and the project with its device list.
    ''' </summary>
    Private MainForm As MainApp

    ''' <summary>
    ''' Only the main form is taken here; Switch_Daten is not set and stays Nothing until the caller
    ''' assigns it.
    ''' </summary>
    Public Sub New(ByVal mainApp As MainApp)
        MainForm = mainApp
        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.

    End Sub

    ''' <summary>
    ''' Localizes the labels, fills triggers and actions according to Switch_Daten.Type, fills the
    ''' device list and shows the stored connections. Type is matched against fixed German and
    ''' English strings, so a type matching none of them gets no triggers and only the generic
    ''' actions.
    ''' </summary>
    Private Sub Switch_Load(sender As Object, e As EventArgs) Handles MyBase.Load


        ' The context menu on the tab header carries the close-all and open-folder entries handled
        ' near the end of the class.
        Me.TabPageContextMenuStrip = ContextMenuStrip1
        AlleSchließenToolStripMenuItem.Text = MainForm.AlleSchließen
        ToolStripMenuItem2.Text = MainForm.ZielordnerÖffnen

        GroupBox1.Text = MainForm.Zuweisungsliste
        Label1.Text = MainForm.Ereigniss
        Label2.Text = MainForm.Steuerung
        Label3.Text = MainForm.Aktion
        Label4.Text = MainForm.ZielBallast
        Label5.Text = MainForm.Argument
        Label6.Text = MainForm.ZuweisungLöschen
        Label7.Text = MainForm.ZuweisungErstellen
        ' The tab shows the entry name, while Name holds its Key, which TextChange compares
        ' against.
        Me.Text = Switch_Daten.Name
        Me.Name = Switch_Daten.Key

        ' Switch types get ON / OFF / DIM and ON / OFF ahead of the generic actions, plus six
        ' triggers whose texts come from MainForm.
        If Switch_Daten.Type = "Schalter" Or Switch_Daten.Type = "Switch" Then
            ComboBox4.Items.Add("ON / OFF / DIM")
            ComboBox4.Items.Add("ON / OFF")
            ComboBox3.Items.Add(MainForm.WippeA)
            ComboBox3.Items.Add(MainForm.WippeB)
            ComboBox3.Items.Add(MainForm.TasterA0)
            ComboBox3.Items.Add(MainForm.TasterA1)
            ComboBox3.Items.Add(MainForm.TasterB0)
            ComboBox3.Items.Add(MainForm.TasterB1)

        End If

        If Switch_Daten.Type = "Bewegungsmelder_Typ1" Or Switch_Daten.Type = "Bewegungsmelder_Typ2" Or Switch_Daten.Type = "Motion detector_typ1" Or Switch_Daten.Type = "Motion detector_typ2" Then
            ComboBox3.Items.Add(MainForm.Bewegungerkannt)
        End If


        ' Brightness sensor types get six triggers. The handlers below recognise the change and
        ' control triggers, each also in a (min. 1) form, by literal German and English texts.
        If Switch_Daten.Type = "Helligkeitssensor_Typ1" Or
            Switch_Daten.Type = "Helligkeitssensor_Typ2" Or
            Switch_Daten.Type = "Helligkeitssensor_Typ3" Or
            Switch_Daten.Type = "Helligkeitssensor_Typ4" Or
            Switch_Daten.Type = "Helligkeitssensor_Typ5" Or
            Switch_Daten.Type = "Brightness sensor_typ1" Or
            Switch_Daten.Type = "Brightness sensor_typ2" Or
            Switch_Daten.Type = "Brightness sensor_typ3" Or
            Switch_Daten.Type = "Brightness sensor_typ4" Or
            Switch_Daten.Type = "Brightness sensor_typ5" Then
            ComboBox3.Items.Add(MainForm.DunkleralsArgument)

            ComboBox3.Items.Add(MainForm.HelleralsArgument)

            ComboBox3.Items.Add(MainForm.Helligkeitsänderung)
            ComboBox3.Items.Add(MainForm.Helligkeitsänderungmin1)
            ComboBox3.Items.Add(MainForm.Helligkeitsregelung)
            ComboBox3.Items.Add(MainForm.Helligkeitsregelungmin1)

        End If

        If Switch_Daten.Type = "CO2 Sensor_Typ1" Or Switch_Daten.Type = "CO2 sensor_typ1" Then
            ComboBox3.Items.Add(MainForm.Messung)
        End If

        If Switch_Daten.Type = "Timer" Then
            ComboBox3.Items.Add("Timeout")
        End If


        ' ON and OFF are added for every type here; for CO2 types the list is cleared again
        ' further down.
        ComboBox4.Items.Add("ON")
        ComboBox4.Items.Add("OFF")


        Dim i As Integer

        ' Level, colour temperature, override, scene storing and go-to-scene actions are withheld
        ' from brightness sensors. Their action list is replaced anyway once a change or control
        ' trigger is picked.
        If Not (Switch_Daten.Type = "Helligkeitssensor_Typ1" Or
            Switch_Daten.Type = "Helligkeitssensor_Typ2" Or
            Switch_Daten.Type = "Helligkeitssensor_Typ3" Or
            Switch_Daten.Type = "Helligkeitssensor_Typ4" Or
            Switch_Daten.Type = "Helligkeitssensor_Typ5" Or
            Switch_Daten.Type = "Brightness sensor_typ1" Or
            Switch_Daten.Type = "Brightness sensor_typ2" Or
            Switch_Daten.Type = "Brightness sensor_typ3" Or
            Switch_Daten.Type = "Brightness sensor_typ4" Or
            Switch_Daten.Type = "Brightness sensor_typ5") Then
            ComboBox4.Items.Add("Level")
            ComboBox4.Items.Add(MainForm.DT8Farbtemperatur)
            ComboBox4.Items.Add(MainForm.DT8Up)
            ComboBox4.Items.Add(MainForm.DT8Down)
            ComboBox4.Items.Add(MainForm.LevelOverride)
            ComboBox4.Items.Add(MainForm.DT8FarbtemperaturOverride)
            ComboBox4.Items.Add(MainForm.SzeneSpeichern)
            ' Gives 16 entries, the scene number appended to the MainForm text, 0 through 15.
            For i = 0 To 15
                ComboBox4.Items.Add(MainForm.GehezuSzene & i)
            Next


        End If

        ' Start and stop actions for timers, motion detectors and brightness sensors are offered
        ' to every type. When one of them is chosen, the change handlers switch the target list to
        ' timers or sensors.
        ComboBox4.Items.Add(MainForm.StarteTimer)
        ComboBox4.Items.Add(MainForm.StoppeTimer)
        ComboBox4.Items.Add(MainForm.StarteBewegungsmelder)
        ComboBox4.Items.Add(MainForm.StoppeBewegungsmelder)
        ComboBox4.Items.Add(MainForm.StarteHelligkeitssensor)
        ComboBox4.Items.Add(MainForm.StoppeHelligkeitssensor)


        ' A CO2 sensor replaces everything added above with one measurement trigger and 16
        ' timer-event actions. ComboBox4_SelectedIndexChanged detects these by the words Timer and
        ' Ereigniss or Event.
        If Switch_Daten.Type = "CO2 Sensor_Typ1" Or Switch_Daten.Type = "CO2 sensor_typ1" Then
            ComboBox3.Items.Clear()
            ComboBox3.Items.Add(MainForm.Messung)
            ComboBox4.Items.Clear()
            For i = 1 To 16
                ComboBox4.Items.Add("Timer " & i & MainForm.Ereigniss2)
            Next
        End If


        ' With no devices, the device list stays empty and ComboBox1 has no selection, so
        ' ComboBox4_SelectedIndexChanged does nothing.
        If MainForm.MainProjekt.Geräte.Count > 0 Then
            ' The key P1-DFFFFFFFF marks the All entry. The change handlers build a synthetic
            ' device for it, and Button2_Click repeats the connection for every device.
            ComboBox1.Items.Add(New Eintrag(" All", "P1-DFFFFFFFF"))
            For Each Gerät In MainForm.MainProjekt.Geräte
                ' A Timer entry only lists the device whose key occurs in its own key, and the
                ' device box is locked. Other types list every device except those with PN 12042.
                If Switch_Daten.Type = "Timer" Then
                    If Switch_Daten.Key.Contains(Gerät.Key) Then
                        ComboBox1.Items.Add(New Eintrag(Gerät.Name, Gerät.Key))
                    End If
                    ComboBox1.Enabled = False
                Else
                    If Not Gerät.PN = 12042 Then
                        ComboBox1.Items.Add(New Eintrag(Gerät.Name, Gerät.Key))
                    End If

                End If

            Next
            ' Sorting after filling reorders the items by their display text, which is
            ' Eintrag.ToString.
            ComboBox1.Sorted = True
            ' Fires ComboBox1_SelectedIndexChanged, which fills the targets. ComboBox4 has no
            ' selection yet, so the general list of All, ballasts and groups is built. Index 1 is
            ' the second item after sorting.
            ComboBox1.SelectedIndex = 1
        End If
        ' Fires ComboBox3_SelectedIndexChanged, which for brightness sensors replaces the action
        ' and argument lists to suit the first trigger.
        ComboBox3.SelectedIndex = 0
        Chart1.ChartAreas.First.AxisX.Title = MainApp.Helligkeitinprozent
        ' Fills the grid with the connections already stored on Switch_Daten.
        ShowConnections()
    End Sub

    ''' <summary>
    ''' Renames the tab after an entry was renamed. Windows of other entries ignore the call,
    ''' because Me.Name holds their own Key.
    ''' </summary>
    Public Sub TextChange(ByVal Key As String)
        If Me.Name = Key Then
            Me.Text = Switch_Daten.Name
        End If
    End Sub

    ''' <summary>
    ''' Removes the connection shown in the selected grid row, matched on hidden column 2 (key),
    ''' column 0 (trigger) and column 3 (function). It then rebuilds the grid and restores a
    ''' selection. Clicking Label6 does the same.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click, Label6.Click

        Dim i As Integer = 0
        If DataGridView1.Rows.Count > 0 Then
            ' The row of the first selected cell decides which connection is removed.
            i = DataGridView1.SelectedCells(0).RowIndex


            ' Only the first connection with the same key, trigger and function is removed. Exit
            ' For leaves the loop right after Remove so it does not go on over the changed
            ' collection.
            For Each Schalterzuweisung In Switch_Daten.Connections

                If DataGridView1.Rows(i).Cells(2).Value = Schalterzuweisung.Key And DataGridView1.Rows(i).Cells(0).Value = Schalterzuweisung.Taster And DataGridView1.Rows(i).Cells(3).Value = Schalterzuweisung.Funktion Then
                    Switch_Daten.Connections.Remove(Schalterzuweisung)
                    Exit For
                End If
            Next
        End If

        ' The grid is rebuilt from the list, so the rows below the deleted one move up by one.
        ShowConnections()
        If DataGridView1.Rows.Count > 0 Then
            DataGridView1.Rows(0).Selected = False
            ' Keeps the same index, which now holds the next row; if the last row was deleted, the
            ' new last row is chosen. Example: with 5 rows, removing index 4 leaves 4 rows; 4 > 4
            ' is false, so row 3 is selected.
            If DataGridView1.Rows.Count > i Then
                DataGridView1.Rows(i).Selected = True
            Else
                DataGridView1.Rows(DataGridView1.Rows.Count - 1).Selected = True
            End If
        End If


    End Sub

    ''' <summary>
    ''' Builds a connection from the five combo boxes unless one with the same target key, trigger
    ''' text and action text exists. With All chosen as device, one connection is added per project
    ''' device, with the target suffix moved onto that device's key. Label7 acts as a second click
    ''' target.
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click, Label7.Click


        ' Only the device and target texts are checked; SelectedItem of the trigger, action and
        ' argument boxes is used below without a test.
        If Not ComboBox1.Text = "" And Not ComboBox2.Text = "" Then
            If CType(ComboBox1.SelectedItem, Eintrag).Key = "P1-DFFFFFFFF" Then
                For Each Gerät In MainForm.MainProjekt.Geräte
                    Dim i As Int16 = 0
                    ' i turns 1 when the test below finds an existing connection to this device's
                    ' target with the same trigger and action; the device is then skipped.
                    For Each Schalterzuweisung In Switch_Daten.Connections
                        ' An All target key looks like P1-DFFFFFFFF-B05. Substring(12) drops the
                        ' 12-character device part and keeps -B05, which is appended to each
                        ' device key. This assumes real device keys are 12 characters long too.
                        If Gerät.Key & ComboBox2.SelectedItem.Key.ToString.Substring(12) = Schalterzuweisung.Key And ComboBox3.Text = Schalterzuweisung.Taster And ComboBox4.Text = Schalterzuweisung.Funktion Then
                            i = 1
                        End If
                    Next

                    If i = 0 Then
                        Dim Schalterzuweisung As New Connection
                        Schalterzuweisung.Typ = Switch_Daten.Type
                        ' Built the same way as in the duplicate test, so the test and the stored
                        ' key agree.
                        Schalterzuweisung.Key = Gerät.Key & ComboBox2.SelectedItem.Key.ToString.Substring(12)
                        ' The target's display text, shown later in the grid's target column.
                        Schalterzuweisung.Name = ComboBox2.SelectedItem.ToString
                        Schalterzuweisung.Taster = ComboBox3.SelectedItem.ToString
                        Schalterzuweisung.Funktion = ComboBox4.SelectedItem.ToString
                        ' Argument rule: darker and brighter triggers keep the ComboBox5 text, the
                        ' listed actions that take no value store an empty string, and every other
                        ' action stores the ComboBox5 text. Texts are checked in both German and
                        ' English.
                        If ComboBox3.SelectedItem.ToString = "Dunkler als Argument" Or ComboBox3.SelectedItem.ToString = "Heller als Argument" Or ComboBox3.SelectedItem.ToString = "Darker than argument" Or ComboBox3.SelectedItem.ToString = "Brighter than argument" Then
                            Schalterzuweisung.Argument = ComboBox5.SelectedItem.ToString
                        ElseIf Schalterzuweisung.Funktion = "ON / OFF / DIM" Or Schalterzuweisung.Funktion = "Stoppe Timer" Or Schalterzuweisung.Funktion = "Stoppe Bewegungsmelder" Or Schalterzuweisung.Funktion = "Starte Bewegungsmelder" Or Schalterzuweisung.Funktion = "Stoppe Helligkeitssensor" Or Schalterzuweisung.Funktion = "Starte Helligkeitssensor" Or Schalterzuweisung.Funktion = "Stop timer" Or Schalterzuweisung.Funktion = "Stop motion detector" Or Schalterzuweisung.Funktion = "Start motion detector" Or Schalterzuweisung.Funktion = "Stop brightness sensor" Or Schalterzuweisung.Funktion = "Start brightness sensor" Then
                            Schalterzuweisung.Argument = ""
                        Else
                            Schalterzuweisung.Argument = ComboBox5.SelectedItem.ToString
                        End If

                        ' The list belongs to Switch_Daten, so the new connection is part of the
                        ' entry's data at once.
                        Switch_Daten.Connections.Add(Schalterzuweisung)
                    End If
                Next
            Else
                ' Single-device path: the same duplicate test and construction, using the target
                ' key unchanged.
                Dim i As Int16 = 0
                For Each Schalterzuweisung In Switch_Daten.Connections
                    If ComboBox2.SelectedItem.Key = Schalterzuweisung.Key And ComboBox3.Text = Schalterzuweisung.Taster And ComboBox4.Text = Schalterzuweisung.Funktion Then
                        i = 1
                    End If
                Next

                If i = 0 Then
                    Dim Schalterzuweisung As New Connection
                    Schalterzuweisung.Typ = Switch_Daten.Type
                    Schalterzuweisung.Key = ComboBox2.SelectedItem.Key
                    Schalterzuweisung.Name = ComboBox2.SelectedItem.ToString
                    Schalterzuweisung.Taster = ComboBox3.SelectedItem.ToString
                    Schalterzuweisung.Funktion = ComboBox4.SelectedItem.ToString
                    ' Same argument rule as the All branch, except that here Ampel and Traffic
                    ' light also store an empty argument.
                    If ComboBox3.SelectedItem.ToString = "Dunkler als Argument" Or ComboBox3.SelectedItem.ToString = "Heller als Argument" Or ComboBox3.SelectedItem.ToString = "Darker than argument" Or ComboBox3.SelectedItem.ToString = "Brighter than argument" Then
                        Schalterzuweisung.Argument = ComboBox5.SelectedItem.ToString
                    ElseIf Schalterzuweisung.Funktion = "ON / OFF / DIM" Or Schalterzuweisung.Funktion = "Stoppe Timer" Or Schalterzuweisung.Funktion = "Stoppe Bewegungsmelder" Or Schalterzuweisung.Funktion = "Starte Bewegungsmelder" Or Schalterzuweisung.Funktion = "Stoppe Helligkeitssensor" Or Schalterzuweisung.Funktion = "Starte Helligkeitssensor" Or Schalterzuweisung.Funktion = "Stop timer" Or Schalterzuweisung.Funktion = "Stop motion detector" Or Schalterzuweisung.Funktion = "Start motion detector" Or Schalterzuweisung.Funktion = "Stop brightness sensor" Or Schalterzuweisung.Funktion = "Start brightness sensor" Or Schalterzuweisung.Funktion = "Ampel" Or Schalterzuweisung.Funktion = "Traffic light" Then
                        Schalterzuweisung.Argument = ""
                    Else
                        Schalterzuweisung.Argument = ComboBox5.SelectedItem.ToString
                    End If

                    Switch_Daten.Connections.Add(Schalterzuweisung)
                End If

            End If

        End If

        ' Rebuilt even when nothing was added, so the grid always mirrors Connections.
        ShowConnections()
    End Sub

    ''' <summary>
    ''' Builds a new DataTable on each call, with six columns titled by MainForm texts and one row
    ''' per connection, and binds it as DataSource. Button1_Click and the cell handlers rely on this
    ''' column order: 0 trigger, 1 device name, 2 key, 3 function, 4 target name, 5 argument.
    ''' </summary>
    Public Sub ShowConnections()

        Dim Schalterzuweisungen As New DataTable
        Dim GerätName As String = ""

        Schalterzuweisungen.Columns.Add(MainForm.Auslöser)
        Schalterzuweisungen.Columns.Add(MainForm.Steuerung)
        Schalterzuweisungen.Columns.Add(MainForm.Kurzadresse)
        Schalterzuweisungen.Columns.Add(MainForm.Funktion)
        Schalterzuweisungen.Columns.Add(MainForm.ZielBallast)
        Schalterzuweisungen.Columns.Add(MainForm.Argument)

        For Each Schalterzuweisung In Switch_Daten.Connections
            If MainForm.MainProjekt.Geräte.Count > 0 Then
                For Each Gerät In MainForm.MainProjekt.Geräte
                    ' The device is found by substring, because a connection key such as
                    ' P1-DFFFFFFFF-G03 contains its device key. If several device keys occur, the
                    ' last one in list order wins.
                    If Schalterzuweisung.Key.Contains(Gerät.Key) Then
                        GerätName = Gerät.Name
                    End If
                Next
            End If
            Dim row As DataRow = Schalterzuweisungen.NewRow
            row(0) = Schalterzuweisung.Taster
            row(1) = GerätName
            row(2) = Schalterzuweisung.Key
            row(3) = Schalterzuweisung.Funktion
            row(4) = Schalterzuweisung.Name
            row(5) = Schalterzuweisung.Argument
            Schalterzuweisungen.Rows.Add(row)
        Next
        DataGridView1.DataSource = Schalterzuweisungen
        ' The key column stays in the table for Button1_Click to read, but the user does not see
        ' it.
        DataGridView1.Columns(2).Visible = False
    End Sub
    ''' <summary>
    ''' Rebuilds the target list for the chosen device according to the action selected in
    ''' ComboBox4, so every target key starts with that device's key. For All, a device is built on
    ''' the fly with 64 ballasts at addresses 0 to 63.
    ''' </summary>
    Private Sub ComboBox1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox1.SelectedIndexChanged


        Dim Gerät As Device_Daten_C

        If CType(ComboBox1.SelectedItem, Eintrag).Key = "P1-DFFFFFFFF" Then
            Gerät = New Device_Daten_C
            Gerät.Key = "P1-DFFFFFFFF"
            Gerät.Ballastanzahl = 64
            For i = 0 To 63
                Dim Ballast As New Ballast_Daten_C
                Ballast.Name = "Ballast_" & i
                ' Two-digit padding, e.g. i = 7 gives P1-DFFFFFFFF-B07; Refreshchart relies on
                ' this -Bnn form after index 13.
                Ballast.Key = "P1-DFFFFFFFF-B" & i.ToString.PadLeft(2, "0")
                Ballast.ID = &HFFFFFFFFUI
                Ballast.Adr = i
                Ballast.Status = 0
                Gerät.Ballasts.Add(Ballast)
            Next

        Else
            ' Project devices are looked up by the key stored in the chosen Eintrag.
            Gerät = MainForm.MainProjekt.Geräte.Find(Function(key) key.Key = CType(ComboBox1.SelectedItem, Eintrag).Key)
        End If


        ComboBox2.Items.Clear()
        ' The action is compared with literal German and English texts. With no action selected
        ' none of the tests match, and the final Else builds the general list.
        If ComboBox4.SelectedItem = "Starte Timer" Or ComboBox4.SelectedItem = "Start timer" Then


            ' Timer keys use two digits, e.g. -T03. After timers 1 to 16, an extra Timer 16
            ' (Autostart) entry with key -T16 is appended.
            For i = 1 To 16
                ComboBox2.Items.Add(New Eintrag("Timer " & i, Gerät.Key & "-T" & i.ToString.PadLeft(2, "0")))
            Next
            ComboBox2.Items.Add(New Eintrag("Timer 16 (Autostart)", Gerät.Key & "-T16"))

        ElseIf ComboBox4.SelectedItem = "Stoppe Timer" Or ComboBox4.SelectedItem = "Stop timer" Then


            ' Stopping lists timers 1 to 15 by number; timer 16 appears only as its Autostart
            ' entry.
            For i = 1 To 15
                ComboBox2.Items.Add(New Eintrag("Timer " & i, Gerät.Key & "-T" & i.ToString.PadLeft(2, "0")))
            Next
            ComboBox2.Items.Add(New Eintrag("Timer 16 (Autostart)", Gerät.Key & "-T16"))

        ElseIf ComboBox4.SelectedItem = "Starte Bewegungsmelder" Or ComboBox4.SelectedItem = "Stoppe Bewegungsmelder" Or ComboBox4.SelectedItem = "Start motion detector" Or ComboBox4.SelectedItem = "Stop motion detector" Then


            For Each Schalter In MainForm.MainProjekt.EnOcean.Switch
                If Schalter.Type = "Bewegungsmelder_Typ1" Or Schalter.Type = "Bewegungsmelder_Typ2" Or Schalter.Type = "Motion detector_typ1" Or Schalter.Type = "Motion detector_typ2" Then
                    ' Each project motion detector becomes a target keyed -MEL plus its hex ID
                    ' padded to 8 digits, e.g. ID &H1A2B gives -MEL00001A2B. The visible text
                    ' shows the unpadded hex.
                    ComboBox2.Items.Add(New Eintrag(Schalter.Name & " (" & Hex(Schalter.ID) & ")", Gerät.Key & "-MEL" & Hex(Schalter.ID).PadLeft(8, "0")))
                End If

            Next
        ElseIf ComboBox4.SelectedItem = "Starte Helligkeitssensor" Or ComboBox4.SelectedItem = "Stoppe Helligkeitssensor" Or ComboBox4.SelectedItem = "Start brightness sensor" Or ComboBox4.SelectedItem = "Stop brightness sensor" Then
            For Each Schalter In MainForm.MainProjekt.EnOcean.Switch
                If Schalter.Type = "Helligkeitssensor_Typ1" Or
                    Schalter.Type = "Helligkeitssensor_Typ2" Or
                    Schalter.Type = "Helligkeitssensor_Typ3" Or
                    Schalter.Type = "Helligkeitssensor_Typ4" Or
                    Schalter.Type = "Helligkeitssensor_Typ5" Or
                    Schalter.Type = "Brightness sensor_typ1" Or
                    Schalter.Type = "Brightness sensor_typ2" Or
                    Schalter.Type = "Brightness sensor_typ3" Or
                    Schalter.Type = "Brightness sensor_typ4" Or
                    Schalter.Type = "Brightness sensor_typ5" Then
                    ' Brightness sensors use the same scheme with -LIG.
                    ComboBox2.Items.Add(New Eintrag(Schalter.Name & " (" & Hex(Schalter.ID) & ")", Gerät.Key & "-LIG" & Hex(Schalter.ID).PadLeft(8, "0")))
                End If

            Next
        ElseIf ComboBox4.SelectedItem = "Level Override" Or ComboBox4.SelectedItem = "Level override" Or ComboBox4.SelectedItem = "DT8 Farbtemperatur Override" Or ComboBox4.SelectedItem = "DT8 color temp. override" Then
            ' Override actions target only All (group key -G63) and groups 0 to 15, never single
            ' ballasts.
            ComboBox2.Items.Add(New Eintrag(MainForm.Alle, Gerät.Key & "-G63"))

            For i = 0 To 15
                ComboBox2.Items.Add(New Eintrag(MainForm.GruppeText & i, Gerät.Key & "-G" & i.ToString.PadLeft(2, "0")))
            Next
        ElseIf ComboBox4.SelectedItem = "DT8 color temp. colder" Or ComboBox4.SelectedItem = "DT8 color temp. warmer" Or ComboBox4.SelectedItem = "DT8 Farbtemperatur kälter" Or ComboBox4.SelectedItem = "DT8 Farbtemperatur wärmer" Then
            ' Also hides the chart and fills the argument list with the 181 colour temperatures
            ' from Farbtemparray.
            ComboBox2.Items.Clear()
            Chart1.Visible = False

            ComboBox2.Items.Add(New Eintrag(MainForm.Alle, Gerät.Key & "-G63"))

            For i = 0 To 15
                ComboBox2.Items.Add(New Eintrag(MainForm.GruppeText & i, Gerät.Key & "-G" & i.ToString.PadLeft(2, "0")))
            Next


            ComboBox5.Items.Clear()
            For i = 0 To 180
                ComboBox5.Items.Add(MainForm.Farbtemparray(i).ToString & "K")
            Next
            ComboBox5.SelectedIndex = 0
            ComboBox5.Visible = True
            Label5.Visible = True
        ElseIf Not IsNothing(ComboBox4.SelectedItem) AndAlso (ComboBox4.SelectedItem.ToString.Contains("Timer") And (ComboBox4.SelectedItem.ToString.Contains("Ereigniss") Or ComboBox4.SelectedItem.ToString.Contains("Event"))) Then
            ComboBox5.Items.Clear()
            For i = 0 To 51
                ComboBox2.Items.Add(New Eintrag(i * 50 & "ppm", Gerät.Key & "-B" & i))
                ComboBox5.Items.Add(i * 50 & "ppm")
            Next
            ComboBox5.SelectedIndex = 0
            ComboBox5.Visible = True
            Label5.Visible = True
        Else
            ' Default list: All, each ballast of the device, then groups 0 to 15.
            ComboBox2.Items.Add(New Eintrag(MainForm.Alle, Gerät.Key & "-G63"))

            For Each Ballast In Gerät.Ballasts
                ComboBox2.Items.Add(New Eintrag(Ballast.Name, Ballast.Key))
            Next

            For i = 0 To 15
                ComboBox2.Items.Add(New Eintrag(MainForm.GruppeText & i, Gerät.Key & "-G" & i.ToString.PadLeft(2, "0")))
            Next
        End If

        ' Index 0 fails on an empty list, e.g. a project without motion detectors; the exception
        ' is swallowed and nothing is selected. On success it fires
        ' ComboBox2_SelectedIndexChanged.
        Try
            ComboBox2.SelectedIndex = 0
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Copies the current row back into the editors. ComboBox3, ComboBox1 and ComboBox4 come first
    ''' because their change handlers rebuild ComboBox2 and ComboBox5. The target and argument texts
    ''' are therefore set on the rebuilt lists.
    ''' </summary>
    Private Sub DataGridView1_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellClick
        If DataGridView1.Rows.Count > 0 Then

            DataGridView1.Rows(DataGridView1.CurrentCell.RowIndex).Selected = True
            ComboBox3.Text = DataGridView1.Rows(DataGridView1.CurrentCell.RowIndex).Cells(0).Value
            ComboBox1.Text = DataGridView1.Rows(DataGridView1.CurrentCell.RowIndex).Cells(1).Value
            ComboBox4.Text = DataGridView1.Rows(DataGridView1.CurrentCell.RowIndex).Cells(3).Value
            ComboBox2.Text = DataGridView1.Rows(DataGridView1.CurrentCell.RowIndex).Cells(4).Value
            ComboBox5.Text = DataGridView1.Rows(DataGridView1.CurrentCell.RowIndex).Cells(5).Value

        End If
    End Sub

    ''' <summary>
    ''' Same row copy as DataGridView1_CellClick, for clicks on cell content.
    ''' </summary>
    Private Sub DataGridView1_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellContentClick
        If DataGridView1.Rows.Count > 0 Then

            DataGridView1.Rows(DataGridView1.CurrentCell.RowIndex).Selected = True
            ComboBox3.Text = DataGridView1.Rows(DataGridView1.CurrentCell.RowIndex).Cells(0).Value
            ComboBox1.Text = DataGridView1.Rows(DataGridView1.CurrentCell.RowIndex).Cells(1).Value
            ComboBox4.Text = DataGridView1.Rows(DataGridView1.CurrentCell.RowIndex).Cells(3).Value
            ComboBox2.Text = DataGridView1.Rows(DataGridView1.CurrentCell.RowIndex).Cells(4).Value
            ComboBox5.Text = DataGridView1.Rows(DataGridView1.CurrentCell.RowIndex).Cells(5).Value


        End If
    End Sub

    ''' <summary>
    ''' Same row copy as DataGridView1_CellClick, for double clicks on cell content.
    ''' </summary>
    Private Sub DataGridView1_CellContentDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellContentDoubleClick
        If DataGridView1.Rows.Count > 0 Then

            DataGridView1.Rows(DataGridView1.CurrentCell.RowIndex).Selected = True
            ComboBox3.Text = DataGridView1.Rows(DataGridView1.CurrentCell.RowIndex).Cells(0).Value
            ComboBox1.Text = DataGridView1.Rows(DataGridView1.CurrentCell.RowIndex).Cells(1).Value
            ComboBox4.Text = DataGridView1.Rows(DataGridView1.CurrentCell.RowIndex).Cells(3).Value
            ComboBox2.Text = DataGridView1.Rows(DataGridView1.CurrentCell.RowIndex).Cells(4).Value
            ComboBox5.Text = DataGridView1.Rows(DataGridView1.CurrentCell.RowIndex).Cells(5).Value

        End If
    End Sub

    ''' <summary>
    ''' Same row copy as DataGridView1_CellClick, for double clicks on a cell.
    ''' </summary>
    Private Sub DataGridView1_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellDoubleClick
        If DataGridView1.Rows.Count > 0 Then

            DataGridView1.Rows(DataGridView1.CurrentCell.RowIndex).Selected = True
            ComboBox3.Text = DataGridView1.Rows(DataGridView1.CurrentCell.RowIndex).Cells(0).Value
            ComboBox1.Text = DataGridView1.Rows(DataGridView1.CurrentCell.RowIndex).Cells(1).Value
            ComboBox4.Text = DataGridView1.Rows(DataGridView1.CurrentCell.RowIndex).Cells(3).Value
            ComboBox2.Text = DataGridView1.Rows(DataGridView1.CurrentCell.RowIndex).Cells(4).Value
            ComboBox5.Text = DataGridView1.Rows(DataGridView1.CurrentCell.RowIndex).Cells(5).Value


        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the targets and the argument list for the new action, sets whether the argument box
    ''' is visible and shows the chart only for a brightness-change trigger. Branches are tried in
    ''' order: timer and sensor start/stop, then the three brightness-sensor triggers, then
    ''' overrides, then the rest. Fade - Offset actions match no action text, so they reach the
    ''' trigger tests.
    ''' </summary>
    Private Sub ComboBox4_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox4.SelectedIndexChanged

        ' Without a chosen device there is no key prefix for targets, so nothing is rebuilt.
        If Not IsNothing(ComboBox1.SelectedItem) Then

            ' Untyped, so Gerät is an Object and its members are bound late; it holds either the
            ' synthetic All device or a project device.
            Dim Gerät

            ' Same synthetic 64-ballast All device as in ComboBox1_SelectedIndexChanged; ballast
            ' keys have to match in both places.
            If CType(ComboBox1.SelectedItem, Eintrag).Key = "P1-DFFFFFFFF" Then
                Gerät = New Device_Daten_C
                Gerät.Key = "P1-DFFFFFFFF"
                Gerät.Ballastanzahl = 64
                For i = 0 To 63
                    Dim Ballast As New Ballast_Daten_C
                    Ballast.Name = "Ballast_" & i
                    Ballast.Key = "P1-DFFFFFFFF-B" & i.ToString.PadLeft(2, "0")
                    Ballast.ID = &HFFFFFFFFUI
                    Ballast.Adr = i
                    Ballast.Status = 0
                    Gerät.Ballasts.Add(Ballast)
                Next

            Else
                Gerät = MainForm.MainProjekt.Geräte.Find(Function(key) key.Key = CType(ComboBox1.SelectedItem, Eintrag).Key)
            End If

            ' Selects the first argument when none is selected yet; the list must already hold
            ' items.
            If IsNothing(ComboBox5.SelectedItem) Then
                ComboBox5.SelectedIndex = 0
            End If
            If ComboBox4.SelectedItem = "Starte Timer" Or ComboBox4.SelectedItem = "Start timer" Then

                Chart1.Visible = False
                ComboBox2.Items.Clear()
                For i = 1 To 16
                    ComboBox2.Items.Add(New Eintrag("Timer " & i, Gerät.Key & "-T" & i.ToString.PadLeft(2, "0")))
                Next
                ComboBox2.Items.Add(New Eintrag("Timer 16 (Autostart)", Gerät.Key & "-T16"))

                ' For brightness sensors the timer argument is a percentage from 0 to 100; other
                ' types get the 256 entries of zeitarray.
                If Switch_Daten.Type = "Helligkeitssensor_Typ1" Or
            Switch_Daten.Type = "Helligkeitssensor_Typ2" Or
            Switch_Daten.Type = "Helligkeitssensor_Typ3" Or
            Switch_Daten.Type = "Helligkeitssensor_Typ4" Or
            Switch_Daten.Type = "Helligkeitssensor_Typ5" Or
            Switch_Daten.Type = "Brightness sensor_typ1" Or
            Switch_Daten.Type = "Brightness sensor_typ2" Or
            Switch_Daten.Type = "Brightness sensor_typ3" Or
            Switch_Daten.Type = "Brightness sensor_typ4" Or
            Switch_Daten.Type = "Brightness sensor_typ5" Then

                    ComboBox5.Items.Clear()
                    For i = 0 To 100
                        ComboBox5.Items.Add(i & "%")
                    Next
                    ComboBox5.SelectedIndex = 0
                    ComboBox5.Visible = True
                    Label5.Visible = True
                Else
                    ComboBox5.Visible = True
                    Label5.Visible = True
                    ComboBox5.Items.Clear()
                    ' Reads indices 0 to 255, so zeitarray needs at least 256 elements.
                    For i = 0 To 255
                        ComboBox5.Items.Add(MainForm.zeitarray(i))

                    Next
                    ComboBox5.SelectedIndex = 0
                End If

            ElseIf ComboBox4.SelectedItem = "Stoppe Timer" Or ComboBox4.SelectedItem = "Stop timer" Then

                ' Stopping a timer takes an argument only for brightness sensors. Otherwise the
                ' box is hidden and Button2_Click stores an empty argument.
                ComboBox2.Items.Clear()
                Chart1.Visible = False
                For i = 1 To 15
                    ComboBox2.Items.Add(New Eintrag("Timer " & i, Gerät.Key & "-T" & i.ToString.PadLeft(2, "0")))
                Next
                ComboBox2.Items.Add(New Eintrag("Timer 16 (Autostart)", Gerät.Key & "-T16"))

                If Switch_Daten.Type = "Helligkeitssensor_Typ1" Or
            Switch_Daten.Type = "Helligkeitssensor_Typ2" Or
            Switch_Daten.Type = "Helligkeitssensor_Typ3" Or
            Switch_Daten.Type = "Helligkeitssensor_Typ4" Or
            Switch_Daten.Type = "Helligkeitssensor_Typ5" Or
            Switch_Daten.Type = "Brightness sensor_typ1" Or
            Switch_Daten.Type = "Brightness sensor_typ2" Or
            Switch_Daten.Type = "Brightness sensor_typ3" Or
            Switch_Daten.Type = "Brightness sensor_typ4" Or
            Switch_Daten.Type = "Brightness sensor_typ5" Then

                    ComboBox5.Items.Clear()
                    For i = 0 To 100
                        ComboBox5.Items.Add(i & "%")
                    Next
                    ComboBox5.SelectedIndex = 0
                    ComboBox5.Visible = True
                    Label5.Visible = True
                Else
                    ComboBox5.Visible = False
                    Label5.Visible = False
                End If

            ElseIf ComboBox4.SelectedItem = "Starte Bewegungsmelder" Or ComboBox4.SelectedItem = "Stoppe Bewegungsmelder" Or ComboBox4.SelectedItem = "Start motion detector" Or ComboBox4.SelectedItem = "Stop motion detector" Then

                ' Targets are the project's motion detectors keyed -MEL; the argument rule is the
                ' same as for stopping a timer.
                ComboBox2.Items.Clear()
                Chart1.Visible = False
                For Each Schalter In MainForm.MainProjekt.EnOcean.Switch
                    If Schalter.Type = "Bewegungsmelder_Typ1" Or Schalter.Type = "Bewegungsmelder_Typ2" Or Schalter.Type = "Motion detector_typ1" Or Schalter.Type = "Motion detector_typ2" Then
                        ComboBox2.Items.Add(New Eintrag(Schalter.Name & " (" & Hex(Schalter.ID) & ")", Gerät.Key & "-MEL" & Hex(Schalter.ID).PadLeft(8, "0")))
                    End If

                Next
                If Switch_Daten.Type = "Helligkeitssensor_Typ1" Or
            Switch_Daten.Type = "Helligkeitssensor_Typ2" Or
            Switch_Daten.Type = "Helligkeitssensor_Typ3" Or
            Switch_Daten.Type = "Helligkeitssensor_Typ4" Or
            Switch_Daten.Type = "Helligkeitssensor_Typ5" Or
            Switch_Daten.Type = "Brightness sensor_typ1" Or
            Switch_Daten.Type = "Brightness sensor_typ2" Or
            Switch_Daten.Type = "Brightness sensor_typ3" Or
            Switch_Daten.Type = "Brightness sensor_typ4" Or
            Switch_Daten.Type = "Brightness sensor_typ5" Then

                    ComboBox5.Items.Clear()
                    For i = 0 To 100
                        ComboBox5.Items.Add(i & "%")
                    Next
                    ComboBox5.SelectedIndex = 0
                    ComboBox5.Visible = True
                    Label5.Visible = True
                Else
                    ComboBox5.Visible = False
                    Label5.Visible = False
                End If
            ElseIf ComboBox4.SelectedItem = "Starte Helligkeitssensor" Or ComboBox4.SelectedItem = "Stoppe Helligkeitssensor" Or ComboBox4.SelectedItem = "Start brightness sensor" Or ComboBox4.SelectedItem = "Stop brightness sensor" Then
                ComboBox2.Items.Clear()
                Chart1.Visible = False
                For Each Schalter In MainForm.MainProjekt.EnOcean.Switch
                    If Schalter.Type = "Helligkeitssensor_Typ1" Or
            Schalter.Type = "Helligkeitssensor_Typ2" Or
            Schalter.Type = "Helligkeitssensor_Typ3" Or
            Schalter.Type = "Helligkeitssensor_Typ4" Or
            Schalter.Type = "Helligkeitssensor_Typ5" Or
            Schalter.Type = "Brightness sensor_typ1" Or
            Schalter.Type = "Brightness sensor_typ2" Or
            Schalter.Type = "Brightness sensor_typ3" Or
            Schalter.Type = "Brightness sensor_typ4" Or
            Schalter.Type = "Brightness sensor_typ5" Then

                        ComboBox2.Items.Add(New Eintrag(Schalter.Name & " (" & Hex(Schalter.ID) & ")", Gerät.Key & "-LIG" & Hex(Schalter.ID).PadLeft(8, "0")))
                    End If

                Next

                If Switch_Daten.Type = "Helligkeitssensor_Typ1" Or
            Switch_Daten.Type = "Helligkeitssensor_Typ2" Or
            Switch_Daten.Type = "Helligkeitssensor_Typ3" Or
            Switch_Daten.Type = "Helligkeitssensor_Typ4" Or
            Switch_Daten.Type = "Helligkeitssensor_Typ5" Or
            Switch_Daten.Type = "Brightness sensor_typ1" Or
            Switch_Daten.Type = "Brightness sensor_typ2" Or
            Switch_Daten.Type = "Brightness sensor_typ3" Or
            Switch_Daten.Type = "Brightness sensor_typ4" Or
            Switch_Daten.Type = "Brightness sensor_typ5" Then

                    ComboBox5.Items.Clear()
                    For i = 0 To 100
                        ComboBox5.Items.Add(i & "%")
                    Next
                    ComboBox5.SelectedIndex = 0
                    ComboBox5.Visible = True
                    Label5.Visible = True
                Else
                    ComboBox5.Visible = False
                    Label5.Visible = False
                End If


            ElseIf (Switch_Daten.Type = "Helligkeitssensor_Typ1" Or
            Switch_Daten.Type = "Helligkeitssensor_Typ2" Or
            Switch_Daten.Type = "Helligkeitssensor_Typ3" Or
            Switch_Daten.Type = "Helligkeitssensor_Typ4" Or
            Switch_Daten.Type = "Helligkeitssensor_Typ5" Or
            Switch_Daten.Type = "Brightness sensor_typ1" Or
            Switch_Daten.Type = "Brightness sensor_typ2" Or
            Switch_Daten.Type = "Brightness sensor_typ3" Or
            Switch_Daten.Type = "Brightness sensor_typ4" Or
            Switch_Daten.Type = "Brightness sensor_typ5") And (ComboBox3.SelectedItem = "Helligkeitsänderung" Or ComboBox3.SelectedItem = "Brightness change" Or ComboBox3.SelectedItem = "Helligkeitsänderung (min. 1)" Or ComboBox3.SelectedItem = "Brightness change (min. 1)") Then

                ' Brightness-change trigger: the argument list becomes the slopes from
                ' anstiegarray, and the chart stays visible as a preview of offset and slope.
                Chart1.Visible = True

                ' The previous index is kept across the rebuild, so changing the offset does not
                ' reset the slope. It is restored only if the new list is long enough; e.g. index
                ' 83 needs at least 84 entries.
                Dim index As Int32 = ComboBox5.SelectedIndex

                ComboBox5.Items.Clear()


                For Each item In MainForm.anstiegarray
                    ComboBox5.Items.Add(MainForm.Steigung & item)
                Next

                If ComboBox5.Items.Count > index Then
                    ComboBox5.SelectedIndex = index

                End If

                ' Redrawn explicitly, because reselecting the same index need not raise
                ' ComboBox5's change event.
                Refreshchart()

            ElseIf (Switch_Daten.Type = "Helligkeitssensor_Typ1" Or
            Switch_Daten.Type = "Helligkeitssensor_Typ2" Or
            Switch_Daten.Type = "Helligkeitssensor_Typ3" Or
            Switch_Daten.Type = "Helligkeitssensor_Typ4" Or
            Switch_Daten.Type = "Helligkeitssensor_Typ5" Or
            Switch_Daten.Type = "Brightness sensor_typ1" Or
            Switch_Daten.Type = "Brightness sensor_typ2" Or
            Switch_Daten.Type = "Brightness sensor_typ3" Or
            Switch_Daten.Type = "Brightness sensor_typ4" Or
            Switch_Daten.Type = "Brightness sensor_typ5") And (ComboBox3.SelectedItem = "Helligkeitsregelung" Or ComboBox3.SelectedItem = "Brightness control" Or ComboBox3.SelectedItem = "Helligkeitsregelung (min. 1)" Or ComboBox3.SelectedItem = "Brightness control (min. 1)") Then
                ' Brightness control: the arguments are the powers from powerarray with the "Pow:
                ' " prefix, using the same index-keeping rule, and no chart.
                Chart1.Visible = False

                Dim index As Int32 = ComboBox5.SelectedIndex

                ComboBox5.Items.Clear()

                For Each item In MainForm.powerarray
                    ComboBox5.Items.Add("Pow: " & item)
                Next

                If ComboBox5.Items.Count > index Then
                    ComboBox5.SelectedIndex = index
                End If




            ElseIf (Switch_Daten.Type = "Helligkeitssensor_Typ1" Or
            Switch_Daten.Type = "Helligkeitssensor_Typ2" Or
            Switch_Daten.Type = "Helligkeitssensor_Typ3" Or
            Switch_Daten.Type = "Helligkeitssensor_Typ4" Or
            Switch_Daten.Type = "Helligkeitssensor_Typ5" Or
            Switch_Daten.Type = "Brightness sensor_typ1" Or
            Switch_Daten.Type = "Brightness sensor_typ2" Or
            Switch_Daten.Type = "Brightness sensor_typ3" Or
            Switch_Daten.Type = "Brightness sensor_typ4" Or
            Switch_Daten.Type = "Brightness sensor_typ5") And (ComboBox3.SelectedItem = "Dunkler als Argument" Or ComboBox3.SelectedItem = "Heller als Argument" Or ComboBox3.SelectedItem = "Darker than argument" Or ComboBox3.SelectedItem = "Brighter than argument") Then

                ' Darker or brighter than argument: targets as in the default list. Errors while
                ' filling are swallowed, and items added before the error remain.
                ComboBox2.Items.Clear()
                Chart1.Visible = False

                Try

                    ComboBox2.Items.Add(New Eintrag(MainForm.Alle, Gerät.Key & "-G63"))


                    For Each Ballast In Gerät.Ballasts
                        ComboBox2.Items.Add(New Eintrag(Ballast.Name, Ballast.Key))
                    Next
                    For i = 0 To 15
                        ComboBox2.Items.Add(New Eintrag(MainForm.GruppeText & i, Gerät.Key & "-G" & i.ToString.PadLeft(2, "0")))
                    Next
                Catch ex As Exception
                End Try

                ' The argument depends on the action: none for ON / OFF / DIM, 255 level steps for
                ' Level, a percentage otherwise.
                If ComboBox4.SelectedItem = "ON / OFF / DIM" Then
                    ComboBox5.Visible = False
                    Label5.Visible = False
                ElseIf ComboBox4.SelectedItem = "Level" Then
                    ' Each text shows the step and its NtoX value, e.g. 170 - 10% and 254 - 100%.
                    ComboBox5.Items.Clear()
                    For i = 0 To 254
                        ComboBox5.Items.Add(i & " - " & NtoX(i).ToString & "%")
                    Next
                    ComboBox5.SelectedIndex = 0
                    ComboBox5.Visible = True
                    Label5.Visible = True
                Else
                    ComboBox5.Items.Clear()
                    For i = 0 To 100
                        ComboBox5.Items.Add(i & "%")
                    Next
                    ComboBox5.SelectedIndex = 0
                    ComboBox5.Visible = True
                    Label5.Visible = True
                End If
            ElseIf ComboBox4.SelectedItem = "Level Override" Or ComboBox4.SelectedItem = "Level override" Or ComboBox4.SelectedItem = "DT8 Farbtemperatur Override" Or ComboBox4.SelectedItem = "DT8 color temp. override" Then
                ' Overrides target All and groups. Their argument list begins with OFF, followed
                ' by 255 levels or 181 colour temperatures, chosen by comparing with MainForm's
                ' texts.
                ComboBox2.Items.Clear()
                Chart1.Visible = False

                ComboBox2.Items.Add(New Eintrag(MainForm.Alle, Gerät.Key & "-G63"))

                For i = 0 To 15
                    ComboBox2.Items.Add(New Eintrag(MainForm.GruppeText & i, Gerät.Key & "-G" & i.ToString.PadLeft(2, "0")))
                Next

                If ComboBox4.SelectedItem = MainForm.LevelOverride Then
                    ComboBox5.Items.Clear()
                    ComboBox5.Items.Add("OFF")
                    For i = 0 To 254
                        ComboBox5.Items.Add(i & " - " & NtoX(i).ToString & "%")
                    Next
                    ComboBox5.SelectedIndex = 0
                    ComboBox5.Visible = True
                    Label5.Visible = True
                ElseIf ComboBox4.SelectedItem = MainForm.DT8FarbtemperaturOverride Then
                    ComboBox5.Items.Clear()
                    ComboBox5.Items.Add("OFF")
                    For i = 0 To 180
                        ComboBox5.Items.Add(MainForm.Farbtemparray(i).ToString & "K")
                    Next
                    ComboBox5.SelectedIndex = 0
                    ComboBox5.Visible = True
                    Label5.Visible = True
                End If

            Else
                ' Colour colder or warmer targets All and groups and takes one of 181 colour
                ' temperatures.
                If ComboBox4.SelectedItem = "DT8 color temp. colder" Or ComboBox4.SelectedItem = "DT8 color temp. warmer" Or ComboBox4.SelectedItem = "DT8 Farbtemperatur kälter" Or ComboBox4.SelectedItem = "DT8 Farbtemperatur wärmer" Then
                    ComboBox2.Items.Clear()
                    Chart1.Visible = False

                    ComboBox2.Items.Add(New Eintrag(MainForm.Alle, Gerät.Key & "-G63"))

                    For i = 0 To 15
                        ComboBox2.Items.Add(New Eintrag(MainForm.GruppeText & i, Gerät.Key & "-G" & i.ToString.PadLeft(2, "0")))
                    Next

                    ComboBox5.Items.Clear()
                    For i = 0 To 180
                        ComboBox5.Items.Add(MainForm.Farbtemparray(i).ToString & "K")
                    Next
                    ComboBox5.SelectedIndex = 0
                    ComboBox5.Visible = True
                    Label5.Visible = True


                ElseIf ComboBox4.SelectedItem.ToString.Contains("Timer") And (ComboBox4.SelectedItem.ToString.Contains("Ereigniss") Or ComboBox4.SelectedItem.ToString.Contains("Event")) Then
                    Chart1.Visible = False
                    ComboBox2.Items.Clear()
                    ComboBox5.Items.Clear()
                    For i = 0 To 51
                        ComboBox2.Items.Add(New Eintrag(i * 50 & "ppm", Gerät.Key & "-B" & i))
                        ComboBox5.Items.Add(i * 50 & "ppm")
                    Next
                    ComboBox5.SelectedIndex = 0
                    ComboBox5.Visible = True
                    Label5.Visible = True

                Else
                    ' Default target list: All, each ballast, then groups 0 to 15.
                    ComboBox2.Items.Clear()
                    Chart1.Visible = False
                    ComboBox2.Items.Add(New Eintrag(MainForm.Alle, Gerät.Key & "-G63"))

                    For Each Ballast In Gerät.Ballasts
                        ComboBox2.Items.Add(New Eintrag(Ballast.Name, Ballast.Key))
                    Next

                    For i = 0 To 15
                        ComboBox2.Items.Add(New Eintrag(MainForm.GruppeText & i, Gerät.Key & "-G" & i.ToString.PadLeft(2, "0")))
                    Next

                    If ComboBox4.SelectedItem = "ON / OFF / DIM" Then
                        ComboBox5.Visible = False
                        Label5.Visible = False

                    ElseIf ComboBox4.SelectedItem = "Level" Then
                        ComboBox5.Items.Clear()
                        For i = 0 To 254
                            ComboBox5.Items.Add(i & " - " & NtoX(i).ToString & "%")
                        Next
                        ComboBox5.SelectedIndex = 0
                        ComboBox5.Visible = True
                        Label5.Visible = True
                    ElseIf ComboBox4.SelectedItem = MainForm.DT8Farbtemperatur Then
                        ComboBox5.Items.Clear()
                        For i = 0 To 180
                            ComboBox5.Items.Add(MainForm.Farbtemparray(i).ToString & "K")
                        Next
                        ComboBox5.SelectedIndex = 0
                        ComboBox5.Visible = True
                        Label5.Visible = True
                    ElseIf ComboBox4.SelectedItem = MainForm.SzeneSpeichern Then
                        ComboBox5.Items.Clear()
                        For i = 0 To 15
                            ComboBox5.Items.Add(i)
                        Next
                        ComboBox5.SelectedIndex = 0
                        ComboBox5.Visible = True
                        Label5.Visible = True
                    Else
                        ' Remaining actions, e.g. ON, OFF or a go-to-scene action, take one of 16
                        ' fixed time texts from 0s to 90s, with a comma as the decimal mark.
                        ComboBox5.Items.Clear()
                        ComboBox5.Items.Add("0s")
                        ComboBox5.Items.Add("0,7s")
                        ComboBox5.Items.Add("1,0s")
                        ComboBox5.Items.Add("1,4s")
                        ComboBox5.Items.Add("2,0s")
                        ComboBox5.Items.Add("2,8s")
                        ComboBox5.Items.Add("4,0s")
                        ComboBox5.Items.Add("5,7s")
                        ComboBox5.Items.Add("8,0s")
                        ComboBox5.Items.Add("11s")
                        ComboBox5.Items.Add("16s")
                        ComboBox5.Items.Add("22s")
                        ComboBox5.Items.Add("32s")
                        ComboBox5.Items.Add("45s")
                        ComboBox5.Items.Add("64s")
                        ComboBox5.Items.Add("90s")
                        ComboBox5.SelectedIndex = 0
                        ComboBox5.Visible = True
                        Label5.Visible = True
                    End If
                End If
            End If
            ' Selects the first target, which fires ComboBox2_SelectedIndexChanged and redraws the
            ' chart.
            If ComboBox2.Items.Count > 0 Then
                ComboBox2.SelectedIndex = 0
            End If

        End If
    End Sub

    ''' <summary>
    ''' Makes sure an action is selected before redrawing. Setting index 0 fires
    ''' ComboBox4_SelectedIndexChanged, which rebuilds the targets.
    ''' </summary>
    Private Sub ComboBox2_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox2.SelectedIndexChanged
        If IsNothing(ComboBox4.SelectedItem) Then
            ComboBox4.SelectedIndex = 0
        End If
        Refreshchart()
    End Sub

    ''' <summary>
    ''' Only brightness sensors react here. Control triggers list lux thresholds from luxarray as
    ''' actions and powers as arguments. Change triggers list Fade - Offset values as actions and
    ''' slopes as arguments. Any other trigger restores a plain action list.
    ''' </summary>
    Private Sub ComboBox3_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox3.SelectedIndexChanged
        If Switch_Daten.Type = "Helligkeitssensor_Typ1" Or
            Switch_Daten.Type = "Helligkeitssensor_Typ2" Or
            Switch_Daten.Type = "Helligkeitssensor_Typ3" Or
            Switch_Daten.Type = "Helligkeitssensor_Typ4" Or
            Switch_Daten.Type = "Helligkeitssensor_Typ5" Or
            Switch_Daten.Type = "Brightness sensor_typ1" Or
            Switch_Daten.Type = "Brightness sensor_typ2" Or
            Switch_Daten.Type = "Brightness sensor_typ3" Or
            Switch_Daten.Type = "Brightness sensor_typ4" Or
            Switch_Daten.Type = "Brightness sensor_typ5" Then

            If ComboBox3.SelectedItem = "Helligkeitsregelung" Or ComboBox3.SelectedItem = "Brightness control" Or ComboBox3.SelectedItem = "Helligkeitsregelung (min. 1)" Or ComboBox3.SelectedItem = "Brightness control (min. 1)" Then
                ComboBox4.Items.Clear()

                For Each item In MainForm.luxarray
                    ComboBox4.Items.Add(item & " Lux")
                Next
                ' Fires ComboBox4_SelectedIndexChanged; the lux texts match no action text, so it
                ' ends in the brightness-control branch.
                ComboBox4.SelectedIndex = 0

                ComboBox5.Items.Clear()

                For Each item In MainForm.powerarray
                    ComboBox5.Items.Add("Pow: " & item)
                Next
                ComboBox5.SelectedIndex = 0

            ElseIf ComboBox3.SelectedItem = "Helligkeitsänderung" Or ComboBox3.SelectedItem = "Brightness change" Or ComboBox3.SelectedItem = "Helligkeitsänderung (min. 1)" Or ComboBox3.SelectedItem = "Brightness change (min. 1)" Then

                ComboBox4.Items.Clear()

                For Each item In MainForm.offsetarray
                    ComboBox4.Items.Add("Fade - Offset: " & item)
                Next
                ' Preselects the 16th offset and, further down, the 84th slope, so offsetarray
                ' needs at least 16 and anstiegarray at least 84 entries.
                ComboBox4.SelectedIndex = 15

                ComboBox5.Items.Clear()

                For Each item In MainForm.anstiegarray
                    ComboBox5.Items.Add(MainForm.Steigung & item)
                Next

                ' Redrawn once both lists are final, so the chart shows the chosen offset and
                ' slope pair.
                ComboBox5.SelectedIndex = 83
                Refreshchart()
            Else
                ' The type here is always a brightness sensor, so the Schalter and non-sensor
                ' additions are skipped. The list holds ON, OFF and the six start/stop actions.
                ComboBox4.Items.Clear()
                If Switch_Daten.Type = "Schalter" Then
                    ComboBox4.Items.Add("ON / OFF / DIM")
                    ComboBox4.Items.Add("ON / OFF")
                End If

                ComboBox4.Items.Add("ON")
                ComboBox4.Items.Add("OFF")

                If Not (Switch_Daten.Type = "Helligkeitssensor_Typ1" Or
            Switch_Daten.Type = "Helligkeitssensor_Typ2" Or
            Switch_Daten.Type = "Helligkeitssensor_Typ3" Or
            Switch_Daten.Type = "Helligkeitssensor_Typ4" Or
            Switch_Daten.Type = "Helligkeitssensor_Typ5" Or
            Switch_Daten.Type = "Brightness sensor_typ1" Or
            Switch_Daten.Type = "Brightness sensor_typ2" Or
            Switch_Daten.Type = "Brightness sensor_typ3" Or
            Switch_Daten.Type = "Brightness sensor_typ4" Or
            Switch_Daten.Type = "Brightness sensor_typ5") Then

                    ComboBox4.Items.Add("Level")
                    ComboBox4.Items.Add(MainForm.DT8Farbtemperatur)
                    ComboBox4.Items.Add(MainForm.LevelOverride)
                    ComboBox4.Items.Add(MainForm.DT8FarbtemperaturOverride)
                    For i = 0 To 15
                        ComboBox4.Items.Add(MainForm.GehezuSzene & i)
                    Next
                End If

                ComboBox4.Items.Add(MainForm.StarteTimer)
                ComboBox4.Items.Add(MainForm.StoppeTimer)
                ComboBox4.Items.Add(MainForm.StarteBewegungsmelder)
                ComboBox4.Items.Add(MainForm.StoppeBewegungsmelder)
                ComboBox4.Items.Add(MainForm.StarteHelligkeitssensor)
                ComboBox4.Items.Add(MainForm.StoppeHelligkeitssensor)

                ' Selects ON and fires ComboBox4_SelectedIndexChanged.
                ComboBox4.SelectedIndex = 0
            End If
        End If

    End Sub
    ''' <summary>
    ''' Maps a step N onto a percentage as 10^((N-1)/84.333… - 1), rounded by the implicit Byte
    ''' conversion. N = 1 gives 0.1, stored as 0; N = 170 gives about 10.09, stored as 10; N = 254
    ''' gives exactly 100; N = 255 gives about 103. N = 0 returns 0 directly.
    ''' </summary>
    Private Function NtoX(ByVal N As Byte) As Byte
        If N = 0 Then
            NtoX = 0
        Else
            NtoX = 10 ^ ((N - 1) / 84.33333333333333 - 1)
        End If
    End Function
    ''' <summary>
    ''' Draws the brightness-change preview. Series 0 and 1 are flat lines at the lower and upper
    ''' limit. Series 2 is Offset + i * Anstieg for brightness i from 0 to 100, clamped. The limits
    ''' are 1 and 100 unless the chosen ballast has scene data. Any error leaves the chart as far as
    ''' it got.
    ''' </summary>
    Private Sub Refreshchart()

        Dim Offset As Double
        Dim Anstieg As Double

        Dim Untergrenze As UInt32
        Dim Obergrenze As UInt32
        Dim Gerät_Key As String
        Dim Ballast_Key As String
        Try
            ' Both texts need a colon, as Fade - Offset: x and the slope texts built from
            ' MainForm.Steigung have. For any other action or argument nothing is drawn.
            If ComboBox4.SelectedItem.ToString.Split(":").Length > 1 And ComboBox5.SelectedItem.ToString.Split(":").Length > 1 Then
                ' The text after the colon is converted implicitly to Double using the current
                ' culture, e.g. "Fade - Offset: 20" gives 20.
                Offset = ComboBox4.SelectedItem.ToString.Split(":")(1)
                Anstieg = ComboBox5.SelectedItem.ToString.Split(":")(1)
                Untergrenze = 1
                Obergrenze = 100
                Chart1.Series(0).Points.Clear()
                Chart1.Series(1).Points.Clear()
                Chart1.Series(2).Points.Clear()
                ' Keys are split at fixed positions. For P1-DFFFFFFFF-B05, the first 12 characters
                ' are the device key, and from index 13 on comes B05, skipping the dash. All and
                ' group targets yield G63 or Gnn and keep the default limits.
                Gerät_Key = ComboBox2.SelectedItem.Key.ToString.Substring(0, 12)
                Ballast_Key = ComboBox2.SelectedItem.Key.ToString.Substring(13)

                Try
                    If Ballast_Key.StartsWith("B") Then

                        For Each Gerät In MainForm.MainProjekt.Geräte
                            If Gerät.Key = Gerät_Key Then
                                ' Scene data is looked up by exactly the chosen ballast key; a
                                ' ballast without an entry keeps the defaults 1 and 100.
                                Dim Ballast = Gerät.Szenen.BallastSzenen.Find(Function(item) item.Key = ComboBox2.SelectedItem.Key)
                                If Not IsNothing(Ballast) Then
                                    ' Dimlevel entries 18 and 19 pass through NtoX to become the
                                    ' lower and upper percentage limits.
                                    Untergrenze = NtoX(Ballast.Dimlevel(18))
                                    Obergrenze = NtoX(Ballast.Dimlevel(19))
                                End If
                            End If
                        Next

                    End If
                Catch ex As Exception

                End Try

                ' The limit lines are flat, so three points each are enough.
                Chart1.Series(0).Points.AddXY(0, Untergrenze)
                Chart1.Series(0).Points.AddXY(20, Untergrenze)
                Chart1.Series(0).Points.AddXY(100, Untergrenze)
                Chart1.Series(1).Points.AddXY(0, Obergrenze)
                Chart1.Series(1).Points.AddXY(20, Obergrenze)
                Chart1.Series(1).Points.AddXY(100, Obergrenze)

                ' Example: Offset 10 and Anstieg 0.5 give 10 at i = 0, 35 at i = 50 and 60 at i =
                ' 100; all lie within 1 to 100 and are not clamped.
                For i = 0 To 100
                    Dim Y_Level = Offset + i * Anstieg

                    If Y_Level > Obergrenze Then
                        Y_Level = Obergrenze
                    End If
                    ' Below the lower limit, (min. 1) triggers always rise to the limit. Otherwise
                    ' a positive value rises to the limit, a negative one becomes 0, and exactly 0
                    ' stays 0. Example: limit 1, Offset -5, Anstieg 0.1 at i = 20 gives -3, drawn
                    ' as 0, or as 1 for a (min. 1) trigger.
                    If Y_Level < Untergrenze Then
                        If ComboBox3.SelectedItem = "Helligkeitsänderung (min. 1)" Or ComboBox3.SelectedItem = "Brightness change (min. 1)" Then
                            Y_Level = Untergrenze
                        ElseIf Y_Level > 0 Then
                            Y_Level = Untergrenze
                        ElseIf Y_Level < 0 Then
                            Y_Level = 0

                        End If
                    End If


                    Chart1.Series(2).Points.AddXY(i, Y_Level)
                Next

            End If
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Redraws on an argument change only while the chart is visible, which the action handler
    ''' allows only for the brightness-change trigger.
    ''' </summary>
    Private Sub ComboBox5_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox5.SelectedIndexChanged
        Try
            If Chart1.Visible Then
                Refreshchart()
            End If
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Opens Explorer on the folder of the project file; if that fails, the path-not-found text is
    ''' shown with this window's title.
    ''' </summary>
    Private Sub ToolStripMenuItem2_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem2.Click
        Try
            System.Diagnostics.Process.Start("explorer.exe", IO.Path.GetDirectoryName(MainForm.MainProjekt.Datei))
        Catch ex As Exception
            MsgBox(MainForm.Pfadnichtgefunden, , Me.Text)
        End Try
    End Sub


    ''' <summary>
    ''' Asks MainForm to close several dock windows, first for "RPS", then for "P1".
    ''' </summary>
    Private Sub AlleSchließenToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AlleSchließenToolStripMenuItem.Click
        MainForm.CloseMultipleDockContent("RPS")
        MainForm.CloseMultipleDockContent("P1")
    End Sub


    ''' <summary>
    ''' Combo item pairing a display text with a key. ToString returns the text, so combo boxes show
    ''' and sort by it, while the code reads Key, often late-bound through SelectedItem.Key.
    ''' </summary>
    Private Class Eintrag
        Private Text As String
        Public Key As String
        Public Sub New(ByVal _Text As String, ByVal _Key As String)
            Text = _Text
            Key = _Key
        End Sub
        Public Overrides Function ToString() As String
            Return Text
        End Function
    End Class
End Class
