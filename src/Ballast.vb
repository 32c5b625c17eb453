''' <summary>
''' Shows one lighting ballast as a dockable window and talks to it by building EnOcean frames whose
''' data carry a DALI address byte and a command. The ballast's address, ID, name, status and group
''' bits come from Ballast_Daten. Load copies these values onto the controls, then sends a status
''' query and both group queries. Clicking a group box sends an add or remove command for that group
''' and then re-queries the matching half of the group set, while Timer1 repaints the status and
''' group boxes from Ballast_Daten on each tick. Renaming in TextBox1 writes the name back to
''' Ballast_Daten and raises NameChangedEvent with the ballast's key.
''' </summary>
Public Class Ballast
    Inherits WeifenLuo.WinFormsUI.Docking.DockContent

    ''' <summary>
    ''' Passed to every EnOcean_Frame this form builds; set once in the constructor.
    ''' </summary>
    Dim Mainform As MainApp

    ''' <summary>
    ''' Load and every frame builder read this instance, so its Adr, ID and other fields must be
    ''' filled before the form is shown; the field is public and the owner can replace it.
    ''' </summary>
    Public Ballast_Daten As New Ballast_Daten_C

    Public Delegate Sub NameChanged(ByVal Key As String)

    ''' <summary>
    ''' Raised with Ballast_Daten.Key on every text change in TextBox1, including the change caused
    ''' by Load filling the box.
    ''' </summary>
    Public Event NameChangedEvent As NameChanged

    Sub New(mainApp As MainApp)

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        Me.Mainform = mainApp

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.

    End Sub

    Private Sub Ballast_Load(sender As Object, e As EventArgs) Handles Me.Load
        Me.Text = Ballast_Daten.Name
        Me.Name = Ballast_Daten.Key
        ' The status and group boxes show the stored values first; the queries sent below do not
        ' wait for replies, and the boxes only change again on a Timer1 tick.
        setStatus(CByte(Ballast_Daten.Status))
        setGruppen(Ballast_Daten.Gruppen)
        Label2.Text = "Kurzadresse: " & CStr(Ballast_Daten.Adr)
        TextBox1.Text = Ballast_Daten.Name
        GetBallastStatus()
        GetBallastGruppenL()
        ' Busy-waits 250 ms on the UI thread before the high-group query, so the two queries are
        ' not sent back to back; the window does not repaint during this pause.
        Dim Jetzt As Date = Now
        Dim Ende As Date = Now.AddMilliseconds(250)
        Do While Ende > Jetzt
            Jetzt = Now
        Loop
        GetBallastGruppenH()
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Dim Frame As New EnOcean_Frame(Mainform)

        Frame.PacketType = 7
        Frame.Data.Add(4)
        Frame.Data.Add(80)
        Frame.Data.Add(0)
        Frame.Data.Add(71)
        ' This address byte has the low bit clear and is followed by a literal value (254 here, 0
        ' in Button2_Click); the query and group methods set the low bit instead and follow it
        ' with a DALI_CMD code. For Adr = 5 this byte is 10.
        Frame.Data.Add(2 * Ballast_Daten.Adr)
        Frame.Data.Add(254)
        ' The 32-bit ID goes out most significant byte first: ID &H01A2B3C4 becomes 01, A2, B3,
        ' C4.
        Frame.OptData.Add(CByte(Ballast_Daten.ID >> 24 And 255))
        Frame.OptData.Add(CByte(Ballast_Daten.ID >> 16 And 255))
        Frame.OptData.Add(CByte(Ballast_Daten.ID >> 8 And 255))
        Frame.OptData.Add(CByte(Ballast_Daten.ID And 255))
        Frame.OptData.Add(0)
        Frame.OptData.Add(0)
        Frame.OptData.Add(0)
        Frame.OptData.Add(0)
        Frame.OptData.Add(255)
        Frame.OptData.Add(0)
        Call Frame.TransmitEnOceanFrame()
        ' Pauses 250 ms so the status query does not follow the command immediately.
        Dim Jetzt As Date = Now
        Dim Ende As Date = Now.AddMilliseconds(250)
        Do While Ende > Jetzt
            Jetzt = Now
        Loop
        GetBallastStatus()

    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Dim Frame As New EnOcean_Frame(Mainform)

        Frame.PacketType = 7
        Frame.Data.Add(4)
        Frame.Data.Add(80)
        Frame.Data.Add(0)
        Frame.Data.Add(71)
        Frame.Data.Add(2 * Ballast_Daten.Adr)
        Frame.Data.Add(0)
        Frame.OptData.Add(CByte(Ballast_Daten.ID >> 24 And 255))
        Frame.OptData.Add(CByte(Ballast_Daten.ID >> 16 And 255))
        Frame.OptData.Add(CByte(Ballast_Daten.ID >> 8 And 255))
        Frame.OptData.Add(CByte(Ballast_Daten.ID And 255))
        Frame.OptData.Add(0)
        Frame.OptData.Add(0)
        Frame.OptData.Add(0)
        Frame.OptData.Add(0)
        Frame.OptData.Add(255)
        Frame.OptData.Add(0)
        Call Frame.TransmitEnOceanFrame()
        Call GetBallastStatus()

    End Sub
    Private Sub GetBallastStatus()
        Dim Frame As New EnOcean_Frame(Mainform)

        Frame.PacketType = 7
        Frame.Data.Add(4)
        Frame.Data.Add(80)
        Frame.Data.Add(0)
        Frame.Data.Add(71)
        ' The low bit is set here: 2 * Adr + 1, which is 11 for Adr = 5.
        Frame.Data.Add(2 * Ballast_Daten.Adr + 1)
        Frame.Data.Add(DALI_CMD.CMD_QUERY_STATUS)
        Frame.OptData.Add(CByte(Ballast_Daten.ID >> 24 And 255))
        Frame.OptData.Add(CByte(Ballast_Daten.ID >> 16 And 255))
        Frame.OptData.Add(CByte(Ballast_Daten.ID >> 8 And 255))
        Frame.OptData.Add(CByte(Ballast_Daten.ID And 255))
        Frame.OptData.Add(0)
        Frame.OptData.Add(0)
        Frame.OptData.Add(0)
        Frame.OptData.Add(0)
        Frame.OptData.Add(255)
        Frame.OptData.Add(0)
        Call Frame.TransmitEnOceanFrame()
    End Sub

    ''' <summary>
    ''' Queries group membership for groups 0 to 7; GetBallastGruppenH asks for the high half, and
    ''' the sixteen group boxes need both answers.
    ''' </summary>
    Private Sub GetBallastGruppenL()
        Dim Frame As New EnOcean_Frame(Mainform)

        Frame.PacketType = 7
        Frame.Data.Add(4)
        Frame.Data.Add(80)
        Frame.Data.Add(0)
        Frame.Data.Add(71)
        Frame.Data.Add(2 * Ballast_Daten.Adr + 1)
        Frame.Data.Add(DALI_CMD.CMD_QUERY_GROUPS_0_7)
        Frame.OptData.Add(CByte(Ballast_Daten.ID >> 24 And 255))
        Frame.OptData.Add(CByte(Ballast_Daten.ID >> 16 And 255))
        Frame.OptData.Add(CByte(Ballast_Daten.ID >> 8 And 255))
        Frame.OptData.Add(CByte(Ballast_Daten.ID And 255))
        Frame.OptData.Add(0)
        Frame.OptData.Add(0)
        Frame.OptData.Add(0)
        Frame.OptData.Add(0)
        Frame.OptData.Add(255)
        Frame.OptData.Add(0)
        Call Frame.TransmitEnOceanFrame()
    End Sub
    Private Sub GetBallastGruppenH()
        Dim Frame As New EnOcean_Frame(Mainform)
        Frame.Data.Clear()
        Frame.OptData.Clear()
        Frame.PacketType = 7
        Frame.Data.Add(4)
        Frame.Data.Add(80)
        Frame.Data.Add(0)
        Frame.Data.Add(71)
        Frame.Data.Add(2 * Ballast_Daten.Adr + 1)
        Frame.Data.Add(DALI_CMD.CMD_QUERY_GROUPS_8_15)
        Frame.OptData.Add(CByte(Ballast_Daten.ID >> 24 And 255))
        Frame.OptData.Add(CByte(Ballast_Daten.ID >> 16 And 255))
        Frame.OptData.Add(CByte(Ballast_Daten.ID >> 8 And 255))
        Frame.OptData.Add(CByte(Ballast_Daten.ID And 255))
        Frame.OptData.Add(0)
        Frame.OptData.Add(0)
        Frame.OptData.Add(0)
        Frame.OptData.Add(0)
        Frame.OptData.Add(255)
        Frame.OptData.Add(0)
        Call Frame.TransmitEnOceanFrame()
    End Sub
    ''' <summary>
    ''' Copies Ballast_Daten back onto the boxes. Any change to Status or Gruppen shows up within
    ''' one interval, and any box state the user set is overwritten by the stored value.
    ''' </summary>
    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        setStatus(CByte(Ballast_Daten.Status))
        setGruppen(Ballast_Daten.Gruppen)
    End Sub
    Private Sub AddBallastToGroup(ByVal Gruppe As Byte)
        ' Stopping and restarting resets the interval, so the next tick comes a full interval
        ' after the click and does not at once overwrite the box just clicked.
        Timer1.Stop()
        Timer1.Start()
        Dim Frame As New EnOcean_Frame(Mainform)
        Frame.PacketType = 7
        Frame.Data.Add(4)
        Frame.Data.Add(80)
        Frame.Data.Add(0)
        Frame.Data.Add(71)
        Frame.Data.Add(2 * Ballast_Daten.Adr + 1)
        ' Only the low four bits of Gruppe are merged into the command: Gruppe 11 (binary 1011)
        ' adds 11, and Gruppe 17 would wrap to group 1.
        Frame.Data.Add(DALI_CMD.CMD_ADD_TO_GROUP Or (Gruppe And 15))
        Frame.OptData.Add(CByte(Ballast_Daten.ID >> 24 And 255))
        Frame.OptData.Add(CByte(Ballast_Daten.ID >> 16 And 255))
        Frame.OptData.Add(CByte(Ballast_Daten.ID >> 8 And 255))
        Frame.OptData.Add(CByte(Ballast_Daten.ID And 255))
        Frame.OptData.Add(0)
        Frame.OptData.Add(0)
        Frame.OptData.Add(0)
        Frame.OptData.Add(0)
        Frame.OptData.Add(255)
        Frame.OptData.Add(0)
        Frame.TransmitEnOceanFrame()
        Dim Jetzt As Date = Now
        ' Waits 500 ms, blocking the UI thread, before reading the membership back.
        Dim Ende As Date = Now.AddMilliseconds(500)
        Do While Ende > Jetzt
            Jetzt = Now
        Loop
        ' Re-queries only the half that holds the changed group: groups 0 to 7 use the low query,
        ' groups 8 to 15 the high one.
        If Gruppe < 8 Then
            GetBallastGruppenL()
        Else
            GetBallastGruppenH()
        End If
    End Sub

    Private Sub RemoveBallastFromGroup(ByVal Gruppe As Byte)
        Timer1.Stop()
        Timer1.Start()
        Dim Frame As New EnOcean_Frame(Mainform)
        Frame.PacketType = 7
        Frame.Data.Add(4)
        Frame.Data.Add(80)
        Frame.Data.Add(0)
        Frame.Data.Add(71)
        Frame.Data.Add(2 * Ballast_Daten.Adr + 1)
        ' Uses the same group encoding as AddBallastToGroup, with the remove command code.
        Frame.Data.Add(DALI_CMD.CMD_REMOVE_FROM_GROUP Or (Gruppe And 15))
        Frame.OptData.Add(CByte(Ballast_Daten.ID >> 24 And 255))
        Frame.OptData.Add(CByte(Ballast_Daten.ID >> 16 And 255))
        Frame.OptData.Add(CByte(Ballast_Daten.ID >> 8 And 255))
        Frame.OptData.Add(CByte(Ballast_Daten.ID And 255))
        Frame.OptData.Add(0)
        Frame.OptData.Add(0)
        Frame.OptData.Add(0)
        Frame.OptData.Add(0)
        Frame.OptData.Add(255)
        Frame.OptData.Add(0)
        Frame.TransmitEnOceanFrame()
        Dim Jetzt As Date = Now
        Dim Ende As Date = Now.AddMilliseconds(500)
        Do While Ende > Jetzt
            Jetzt = Now
        Loop
        If Gruppe < 8 Then
            GetBallastGruppenL()
        Else
            GetBallastGruppenH()
        End If
    End Sub

    Private Sub TextBox1_TextChanged(sender As Object, e As EventArgs) Handles TextBox1.TextChanged
        ' Writes the name through on every keystroke, and the window caption follows.
        Ballast_Daten.Name = TextBox1.Text
        Me.Text = TextBox1.Text
        RaiseEvent NameChangedEvent(Ballast_Daten.Key)
    End Sub

    Private Sub setStatus(ByVal Status As Byte)
        ' Each bit maps to one box, bit 0 to CheckBox1 up to bit 7 to CheckBox8, and the 0 or 1
        ' becomes CheckState Unchecked or Checked. Status 5 (binary 101) checks CheckBox1 and
        ' CheckBox3.
        CheckBox1.CheckState = Status And 1
        CheckBox2.CheckState = (Status >> 1) And 1
        CheckBox3.CheckState = (Status >> 2) And 1
        CheckBox4.CheckState = (Status >> 3) And 1
        CheckBox5.CheckState = (Status >> 4) And 1
        CheckBox6.CheckState = (Status >> 5) And 1
        CheckBox7.CheckState = (Status >> 6) And 1
        CheckBox8.CheckState = (Status >> 7) And 1
    End Sub
    Private Sub setGruppen(ByVal Gruppen As Integer)
        ' Bits 0 to 15 map to CheckBox9 through CheckBox24, one box per group, and higher bits are
        ' ignored. Gruppen &H0102 checks CheckBox10 (bit 1) and CheckBox17 (bit 8).
        CheckBox9.CheckState = Gruppen And 1
        CheckBox10.CheckState = (Gruppen >> 1) And 1
        CheckBox11.CheckState = (Gruppen >> 2) And 1
        CheckBox12.CheckState = (Gruppen >> 3) And 1
        CheckBox13.CheckState = (Gruppen >> 4) And 1
        CheckBox14.CheckState = (Gruppen >> 5) And 1
        CheckBox15.CheckState = (Gruppen >> 6) And 1
        CheckBox16.CheckState = (Gruppen >> 7) And 1
        CheckBox17.CheckState = (Gruppen >> 8) And 1
        CheckBox18.CheckState = (Gruppen >> 9) And 1
        CheckBox19.CheckState = (Gruppen >> 10) And 1
        CheckBox20.CheckState = (Gruppen >> 11) And 1
        CheckBox21.CheckState = (Gruppen >> 12) And 1
        CheckBox22.CheckState = (Gruppen >> 13) And 1
        CheckBox23.CheckState = (Gruppen >> 14) And 1
        CheckBox24.CheckState = (Gruppen >> 15) And 1
    End Sub


    ''' <summary>
    ''' One shared handler serves all sixteen group boxes. The Click event fires after the box has
    ''' toggled, so CheckState already holds the new state.
    ''' </summary>
    Private Sub CheckBox9_Click(sender As Object, e As EventArgs) Handles CheckBox9.Click, CheckBox10.Click, CheckBox11.Click, CheckBox12.Click, CheckBox13.Click, CheckBox14.Click, CheckBox15.Click, CheckBox16.Click, CheckBox17.Click, CheckBox18.Click, CheckBox19.Click, CheckBox20.Click, CheckBox21.Click, CheckBox22.Click, CheckBox23.Click, CheckBox24.Click
        Dim Gruppe As Integer
        ' Reads the caption late-bound and takes the number after its first seven characters as
        ' the one-based group; for example, the caption "Gruppe 12" gives 12 and group index 11. A
        ' caption with no number there gives 0, and CByte(-1) then throws OverflowException.
        Gruppe = Val(sender.Text.Substring(7))
        ' Only Checked (1) adds; Unchecked and Indeterminate both remove.
        If sender.CheckState = 1 Then
            AddBallastToGroup(CByte(Gruppe - 1))
        Else
            RemoveBallastFromGroup(CByte(Gruppe - 1))
        End If
    End Sub

    Private Sub Label1_Click(sender As Object, e As EventArgs) Handles Label1.Click

    End Sub


End Class
