' Builds a mixer window with sixteen channel strips at run time; each strip's scroll bar, mask
' check box, level label and store button are bundled into a Slider_C kept in Pult_Daten.Kanal.
' Control names and timer tags end in the two-digit channel number, which each handler parses back
' to find its Slider_C. Moving a bar updates the label and starts that channel's timer, whose tick
' sends one level frame. The button sends two frames that store the level as the scene chosen in
' the combo box. Pult_Daten must be filled before the form loads, because Load copies its name and
' key and then builds the strips.
Imports System.ComponentModel

Public Class Pult

    ''' <summary>
    ''' Load reads it for the title and key, every transmitted frame uses its ID, and Start appends
    ''' one Slider_C per channel to its Kanal list.
    ''' </summary>
    Public Pult_Daten As New Pult_Daten_C

    Private Sub Pult_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = Pult_Daten.Name
        Me.Name = Pult_Daten.Key
        ' Keeps the window title in step with later renames; only Name raises PropertyChanged, so
        ' the handler simply copies it again.
        AddHandler Pult_Daten.PropertyChanged, AddressOf wertgeändert
        Start()
    End Sub


    Private Sub wertgeändert(ByVal sender As Object, ByVal e As System.ComponentModel.PropertyChangedEventArgs)
        Me.Text = Pult_Daten.Name
    End Sub

    ''' <summary>
    ''' Supplies the caption strings used in Start and is passed to every EnOcean_Frame that
    ''' transmits.
    ''' </summary>
    Private MainForm As MainApp

    Public Sub New(ByVal mainApp As MainApp)
        MainForm = mainApp
        InitializeComponent()
    End Sub


    ''' <summary>
    ''' Column i sits at Left = 40 * i plus a per-control offset, so channel 7's bar is at 420 and
    ''' its number label at 418, roughly centred above it.
    ''' </summary>
    Private Sub Start()
        Dim groupbox1 As System.Windows.Forms.GroupBox = New System.Windows.Forms.GroupBox
        Dim i As Integer = 0
        Dim dimmLabel1 As System.Windows.Forms.Label = New System.Windows.Forms.Label
        Dim maskLabel As System.Windows.Forms.Label = New System.Windows.Forms.Label
        Dim setzeLabel As System.Windows.Forms.Label = New System.Windows.Forms.Label
        Dim szenenWaehlComb As System.Windows.Forms.ComboBox = New System.Windows.Forms.ComboBox
        Dim gruppeLabel As System.Windows.Forms.Label
        Dim gruppeiLabel As System.Windows.Forms.Label

        groupbox1.Left = 12
        groupbox1.Top = 12
        groupbox1.Width = 1500
        groupbox1.Height = 500
        groupbox1.Text = MainForm.Mischpult & " " & MainForm.Gruppen
        Controls.Add(groupbox1)

        dimmLabel1.Text = "Dimlevel in %"
        dimmLabel1.Left = 62
        dimmLabel1.Top = 180
        dimmLabel1.Width = 69
        groupbox1.Controls.Add(dimmLabel1)

        maskLabel.Text = "MASK"
        maskLabel.Left = 93
        maskLabel.Top = 340
        maskLabel.Width = 37
        groupbox1.Controls.Add(maskLabel)

        setzeLabel.Text = MainForm.zuweisen
        setzeLabel.Left = 7
        setzeLabel.Top = 388
        setzeLabel.Width = 53
        groupbox1.Controls.Add(setzeLabel)

        ' Lists scenes 0 to 15 and initially shows scene 0, which matches the default of 0 that
        ' Pult_Daten.Szene holds before any selection.
        With szenenWaehlComb
            .Text = MainForm.Szene2Text & "0"
            .Left = setzeLabel.Left + setzeLabel.Width
            .Top = 385
            .Width = 68
            For i = 0 To 15
                .Items.Add(MainForm.Szene2Text & CStr(i))
            Next
            AddHandler .SelectedIndexChanged, AddressOf ComboBox_1_SelectedIndexChanged
        End With
        groupbox1.Controls.Add(szenenWaehlComb)

        gruppeiLabel = New System.Windows.Forms.Label
        gruppeiLabel.Text = MainForm.Gruppen
        gruppeiLabel.Top = 25
        gruppeiLabel.Left = 75
        gruppeiLabel.Width = 55
        gruppeiLabel.TextAlign = ContentAlignment.TopCenter
        gruppeiLabel.Font = New System.Drawing.Font(gruppeiLabel.Font.Name, gruppeiLabel.Font.Size, FontStyle.Bold)
        groupbox1.Controls.Add(gruppeiLabel)

        For i = 0 To 15
            gruppeLabel = New System.Windows.Forms.Label
            gruppeLabel.Text = CStr(i)
            gruppeLabel.Top = 25
            gruppeLabel.Left = 40 * i + 138
            gruppeLabel.Width = 25
            gruppeLabel.TextAlign = ContentAlignment.TopCenter
            gruppeLabel.Font = New System.Drawing.Font(gruppeLabel.Font.Name, gruppeLabel.Font.Size, FontStyle.Bold)
            groupbox1.Controls.Add(gruppeLabel)

            Dim scrollBar As System.Windows.Forms.VScrollBar = New System.Windows.Forms.VScrollBar
            ' The two-digit suffix is the channel number that the handlers read back with
            ' Substring(Length - 2); with 16 channels it always stays at two digits.
            scrollBar.Name = "ScrollBar" & i.ToString.PadLeft(2, "0")
            ' With the default LargeChange of 10, the user can reach at most 109 - 10 + 1 = 100,
            ' so 100 - Value spans 0 to 100 percent, with the top of the bar at 100%.
            scrollBar.Maximum = 109
            scrollBar.Width = 20
            scrollBar.Height = 275
            scrollBar.Top = 50
            scrollBar.Left = 40 * i + 140
            AddHandler scrollBar.Scroll, AddressOf VScrollBar_Scroll
            groupbox1.Controls.Add(scrollBar)

            Dim maskCheckbox As System.Windows.Forms.CheckBox = New System.Windows.Forms.CheckBox
            maskCheckbox.Name = "CheckBox" & i.ToString.PadLeft(2, "0")
            maskCheckbox.Top = 340
            maskCheckbox.Left = 40 * i + 144
            maskCheckbox.Text = ""
            maskCheckbox.Width = 15
            maskCheckbox.Height = 14
            AddHandler maskCheckbox.CheckedChanged, AddressOf CheckBox_CheckedChanged
            groupbox1.Controls.Add(maskCheckbox)

            Dim dimmLabel As System.Windows.Forms.Label = New System.Windows.Forms.Label
            dimmLabel.Text = "100%"
            dimmLabel.Top = 362
            dimmLabel.Left = 40 * i + 134
            dimmLabel.Width = 35
            dimmLabel.TextAlign = ContentAlignment.TopCenter
            groupbox1.Controls.Add(dimmLabel)

            Dim setButton As System.Windows.Forms.Button = New System.Windows.Forms.Button

            setButton.Name = "Button" & i.ToString.PadLeft(2, "0")
            setButton.Text = ""
            setButton.BackgroundImage = My.Resources.disk
            setButton.BackgroundImageLayout = ImageLayout.Center
            setButton.FlatStyle = System.Windows.Forms.FlatStyle.Flat
            setButton.Left = 40 * i + 140
            setButton.Top = 385
            setButton.Width = 20
            setButton.Height = 20
            setButton.TabStop = False
            AddHandler setButton.Click, AddressOf Button_Click
            groupbox1.Controls.Add(setButton)

            Dim slider As New Slider_C
            slider.Level = dimmLabel
            slider.MASKCheckBox = maskCheckbox
            slider.ScrollBar = scrollBar
            slider.SetButton = setButton
            slider.ID = i
            ' Timer_Tick finds its channel from this tag, because the timer itself has no Name.
            AddHandler slider.Timer.Tick, AddressOf Timer_Tick
            slider.Timer.Tag = "Timer" & i.ToString.PadLeft(2, "0")
            Pult_Daten.Kanal.Add(slider)


        Next

    End Sub

    Private Sub ComboBox_1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Stores the chosen scene index; Button_Click adds it to the store-scene command.
        Pult_Daten.Szene = sender.SelectedIndex

    End Sub

    ''' <summary>
    ''' Sends nothing itself: starting the timer defers transmission to Timer_Tick, which reads the
    ''' bar's value when it fires.
    ''' </summary>
    Private Sub VScrollBar_Scroll(ByVal sender As System.Windows.Forms.VScrollBar, ByVal e As System.Windows.Forms.ScrollEventArgs)
        Dim controlName As String = sender.Name
        Dim id As Byte = Convert.ToByte(controlName.Substring(controlName.Length - 2))
        Dim slider As Slider_C = Nothing
        ' The loop keeps the last Slider_C whose ID matches; Start assigns IDs 0 to 15 once each.
        For Each sl As Slider_C In Pult_Daten.Kanal
            If sl.ID = id Then
                slider = sl
            End If
        Next
        If slider IsNot Nothing Then

            slider.Timer.Start()
            If slider.MASKCheckBox.Checked Then
                slider.Level.Text = "NO"
            Else
                slider.Level.Text = CStr(100 - sender.Value) & "%"
            End If
        End If
    End Sub

    ''' <summary>
    ''' While masked, the bar is disabled and the label reads NO; unchecking restores the percent
    ''' from the bar's current value. A change here sends no frame.
    ''' </summary>
    Private Sub CheckBox_CheckedChanged(ByVal sender As System.Windows.Forms.CheckBox, ByVal e As System.EventArgs)
        Dim controlName As String = sender.Name
        Dim id As Byte = Convert.ToByte(controlName.Substring(controlName.Length - 2))
        Dim slider As Slider_C = Nothing
        For Each sl As Slider_C In Pult_Daten.Kanal
            If sl.ID = id Then
                slider = sl
            End If
        Next

        If slider IsNot Nothing Then
            If sender.Checked Then
                slider.Level.Text = "NO"
                slider.ScrollBar.Enabled = False
            Else
                slider.Level.Text = CStr(100 - slider.ScrollBar.Value) & "%"
                slider.ScrollBar.Enabled = True
            End If

        End If
    End Sub

    Private Sub Timer_Tick(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim timerTag As String = sender.Tag
        Dim id As Byte = Convert.ToByte(timerTag.Substring(timerTag.Length - 2))
        Dim slider As Slider_C = Nothing
        For Each sl As Slider_C In Pult_Daten.Kanal
            If sl.ID = id Then
                slider = sl
            End If
        Next
        If slider IsNot Nothing Then

            ' Stopping first makes each timer start produce exactly one frame.
            sender.Stop()
            Dim enOceanFrame As New EnOcean_Frame(MainForm)

            Dim X As Integer = 100 - slider.ScrollBar.Value
            If X < 0 Then
                X = 0
            End If
            If X > 100 Then
                X = 100
            End If

            ' Shifts bind before Or, so the word is &H8000 | ID << 9 | N; for example, channel 3
            ' at 100% gives 32768 | 1536 | 254 = &H86FE.
            Dim Data As UShort = 32768 Or slider.ID << 9 Or XtoN(X)

            enOceanFrame.TransmitDaliFrame(Data, Pult_Daten.ID)
        End If
    End Sub

    ''' <summary>
    ''' The first frame carries the level byte in the low byte of &amp;HA300: 255 when masked,
    ''' otherwise XtoN of the clamped percent. The second frame addresses the channel and stores
    ''' that level under the selected scene.
    ''' </summary>
    Private Sub Button_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim controlName As String = sender.Name
        Dim id As Byte = Convert.ToByte(controlName.Substring(controlName.Length - 2))
        Dim slider As Slider_C = Nothing
        For Each sl As Slider_C In Pult_Daten.Kanal
            If sl.ID = id Then
                slider = sl
            End If
        Next

        If slider IsNot Nothing Then
            Dim X As Byte
            If slider.MASKCheckBox.Checked Then
                X = 255
            Else
                Dim Prozent As Integer = 100 - slider.ScrollBar.Value
                If Prozent < 0 Then
                    Prozent = 0
                End If
                If Prozent > 100 Then
                    Prozent = 100
                End If
                X = XtoN(Prozent)
            End If

            Dim enOcean_Frame1 As New EnOcean_Frame(MainForm)
            enOcean_Frame1.TransmitDaliFrame(CUShort(&HA300 Or X), Pult_Daten.ID)

            Dim enOcean_Frame2 As New EnOcean_Frame(MainForm)
            Dim Szene As Byte = Pult_Daten.Szene
            ' Addition binds before Or, so channel 3 gives &H80 Or 7 = &H87, and Data becomes
            ' &H8700 Or (CMD_STORE_THE_DTR_AS_SCENE + scene).
            Dim Gruppe As UInt16 = &H80 Or (slider.ID << 1) + 1
            Dim Data As UInt16 = Gruppe << 8 Or DALI_CMD.CMD_STORE_THE_DTR_AS_SCENE + Szene
            enOcean_Frame2.TransmitDaliFrame(Data, Pult_Daten.ID)

        End If

    End Sub
    ''' <summary>
    ''' Maps a percent to a byte by rounding 36.626 * ln(X) + 85.333: 1 gives 85, 50 gives 229 and
    ''' 100 gives 254. For 0 the log is negative infinity, the level falls below zero and N keeps
    ''' its default 0.
    ''' </summary>
    Private Function XtoN(ByVal X As Byte) As Byte
        Dim N As Byte
        Dim Level As Double = 36.626 * Math.Log(X) + 85.333
        If Level > 0 Then
            N = Math.Round(Level)
        Else
            Level = 0
        End If
        Return N
    End Function


End Class
