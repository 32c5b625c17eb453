Imports System.Reflection

<Collection("Ui")>
Public Class SensorTests
    ''' <summary>
    ''' One pty pair serves every sensor test; it is made on first use, and its links are removed
    ''' only at process exit.
    ''' </summary>
    Private Shared Stick_ As Gegenstelle

    ''' <summary>
    ''' The stick's end of the second serial line; the program's sensor port is set to the other.
    ''' </summary>
    Private Shared Function Stick() As Gegenstelle
        If IsNothing(Stick_) Then Stick_ = New Gegenstelle("/dev/ttyUSB96", 256000)
        ' The port is set again on each call because UnusablePort_IsLoggedAndTheProgramGoesOn
        ' points App.Sensorport at a missing device.
        App.Sensorport = "/dev/ttyUSB96"
        Return Stick_
    End Function

    ''' <summary>
    ''' Answers as the stick does while the window waits: "E" after an ID list or a data block,
    ''' "F" and the ID after "T".
    ''' </summary>
    Private Shared Function Antworten(ByVal Empfangen As List(Of Byte)) As Timer
        ' A Forms timer ticks on the window thread only while the message loop runs, which happens
        ' while the program waits inside a click or while Ui.Until pumps messages.
        Dim Takt As New Timer With {.Interval = 5}
        AddHandler Takt.Tick, Sub()
                                  ' Lesen returns the stick's whole buffer, so skipping what was
                                  ' already copied leaves only the new bytes; Öffnen clears that
                                  ' buffer, so both counts start at zero.
                                  Dim Neu = Stick.Lesen().Skip(Empfangen.Count).ToList
                                  Empfangen.AddRange(Neu)
                                  If Neu.Count = 0 Then Return
                                  ' Once "T" and the four ID bytes have all arrived, the same four
                                  ' bytes are sent back behind "F".
                                  If Empfangen(0) = Asc("T") AndAlso Empfangen.Count = 5 Then Stick.Schreiben(New Byte() {Asc("F")}.Concat(Empfangen.Skip(1)).ToArray)
                                  ' "S" with 128 more bytes is a complete list. For a data block,
                                  ' the count must equal the last "D" index plus four, which is
                                  ' the "D" and three data bytes. In the firmware test, the first
                                  ' block ends at count 26 with its "D" at index 22, since
                                  ' 22+1+3=26. Count > 1 keeps the lone leading "E" from being
                                  ' answered.
                                  If (Empfangen(0) = Asc("S") AndAlso Empfangen.Count = 129 OrElse Empfangen(0) = Asc("E") AndAlso Empfangen.Count > 1 AndAlso Empfangen.Count = Empfangen.LastIndexOf(Asc("D")) + 1 + 3) Then Stick.Schreiben(Asc("E"))
                              End Sub
        Takt.Start()
        Return Takt
    End Function

    Private Shared Function Öffnen() As Sensor
        ' The buffer is cleared before the window opens, so byte counts in each test start from
        ' this point.
        Stick.Lesen().Clear()
        App.SensorMenu.PerformClick()
        Return Ui.Fenster(Of Sensor).Single
    End Function

    <Fact>
    Public Sub ScannedLines_AddIdsAndTheListUploadsAsS()
        Ui.Run(Sub()
                   Dim Fenster = Öffnen()
                   Dim Titel As New List(Of String)
                   ' Message boxes are modal and would block the only window thread, so Meldungen
                   ' closes each one and keeps its caption; leaving Using stops that timer.
                   Using Schließen = Ui.Meldungen(Titel)
                       Fenster.TextBox1.Lines = {"30S12340421062A+1", "0x01823456", "30S0188C002+12"}
                       ' KeyDown cannot be raised from outside the control, so the protected
                       ' OnKeyDown is invoked with Enter, as a scanner's line end would trigger
                       ' it.
                       Gegenstelle.Auslösen(Fenster.TextBox1, "OnKeyDown", New KeyEventArgs(Keys.Enter))
                       ' "G" is not a hex digit, so this line must be refused.
                       Fenster.TextBox1.Lines = {"0x0421G62A"}
                       Gegenstelle.Auslösen(Fenster.TextBox1, "OnKeyDown", New KeyEventArgs(Keys.Enter))
                   End Using
                   ' Only the line that is not hex is refused, with one message.
                   Assert.Equal({"0421062A", "01823456", "0188C002"}, Fenster.CheckedListBox1.Items.Cast(Of String).ToArray)
                   ' Exactly one message box was raised, and its caption is the Sensor window's
                   ' title.
                   Assert.Equal({Fenster.Text}, Titel)

                   Dim Empfangen As New List(Of Byte)
                   Using Antwort = Antworten(Empfangen)
                       ' The upload waits for the stick inside the click, and during that wait the
                       ' Antworten timer reads the block and sends "E".
                       Fenster.Button10.PerformClick()
                   End Using
                   Assert.EndsWith("ID Upload Done", App.FehlerLogger.FehlerListe.Last)
                   ' The list always goes out as 129 bytes, even though only three IDs are set.
                   Assert.Equal(129, Empfangen.Count)
                   ' Each ID is sent lowest byte first, so 0421062A becomes 2A 06 21 04, and a
                   ' zero follows the third ID.
                   Assert.Equal(New Byte() {Asc("S"), &H2A, &H6, &H21, &H4, &H56, &H34, &H82, &H1, &H2, &HC0, &H88, &H1, 0}, Empfangen.Take(14).ToArray)

                   ' Antworten has been disposed, so no "E" comes back and the same upload must
                   ' log an error.
                   Fenster.Button10.PerformClick()
                   Assert.EndsWith("ID Upload Error", App.FehlerLogger.FehlerListe.Last)
                   Fenster.Close()
               End Sub)
    End Sub

    <Fact>
    Public Sub TxSelected_SendsTAndTheReportChecksTheId()
        Ui.Run(Sub()
                   Dim Fenster = Öffnen()
                   Fenster.TextBox1.Lines = {"0x0421062A"}
                   Gegenstelle.Auslösen(Fenster.TextBox1, "OnKeyDown", New KeyEventArgs(Keys.Enter))
                   Fenster.CheckedListBox1.SelectedIndex = 0
                   Dim Empfangen As New List(Of Byte)
                   Using Antwort = Antworten(Empfangen)
                       Fenster.Button6.PerformClick()
                       ' Ui.Until pumps messages so that the "F" reply is read and the matching
                       ' entry is checked.
                       Assert.True(Ui.Until(Function() Fenster.CheckedListBox1.CheckedItems.Contains("0421062A")))
                   End Using
                   ' The stick must receive exactly "T" and the selected ID, lowest byte first.
                   Assert.Equal(New Byte() {Asc("T"), &H2A, &H6, &H21, &H4}, Empfangen.ToArray)
                   Fenster.Close()
               End Sub)
    End Sub

    <Fact>
    Public Sub FirmwareImage_GoesOutBlockByBlock()
        Ui.Run(Sub()
                   ' The gateway line is opened first so that reception can be tested once the
                   ' upload is over.
                   Ui.Gateway()
                   Dim Fenster = Öffnen()
                   Dim Bild As New Firmware With {.Name = "app", .Version = "1"}
                   For Block = 0 To 1
                       Dim Daten As Byte() = {1, 2, CByte(Block)}
                       ' Two 3-byte blocks go to addresses &H8000 and &H8001, each with the CRC32
                       ' of its own data.
                       Bild.FirmwareBlocks.Add(New FirmwareBlock With {.Data = Daten, .Info = New FirmwareInfoBlock With {.Adress = &H8000 + Block, .CRCinput = New Crc32().ComputeChecksum(Daten), .lengthAES = 3, .Blockcount = 2}})
                   Next
                   Dim Empfangen As New List(Of Byte)
                   Using Antwort = Antworten(Empfangen)
                       ' SensorFirmwareUpdate is not public, so it is reached through reflection
                       ' and run on this thread with the window as target.
                       GetType(Sensor).GetMethod("SensorFirmwareUpdate", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(Fenster, {Bild})
                   End Using
                   Dim Info = Bild.FirmwareBlocks(1).Info
                   ' The second block's address &H8001 shows up lowest byte first as 1, &H80, 0,
                   ' 0.
                   Dim Block2 As New List(Of Byte) From {Asc("I"), 1, &H80, 0, 0}
                   Block2.AddRange(BitConverter.GetBytes(Info.CRCinput))
                   Block2.AddRange({0, 0, 0, 0, 3, 0, 0, 0, 0, 0, 2, 1, Asc("D"), 1, 2, 1})
                   Assert.Equal(Asc("E"), Empfangen(0))
                   ' One leading "E" and then 25 bytes for each of the two blocks.
                   Assert.Equal(1 + 2 * 25, Empfangen.Count)
                   ' Skipping 26 bytes passes over the "E" and the whole first block.
                   Assert.Equal(Block2.ToArray, Empfangen.Skip(26).ToArray)
                   Assert.Contains(App.FehlerLogger.FehlerListe, Function(z) z.EndsWith("Sensor Block 2 von 2"))
                   ' Unanswered, the first block is logged as failed and the second is not sent.
                   Stick.Lesen().Clear()
                   GetType(Sensor).GetMethod("SensorFirmwareUpdate", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(Fenster, {Bild})
                   ' Without an answer, only the "E" and the first block's 25 bytes arrive.
                   Assert.Equal(1 + 25, Stick.Lesen().Count)
                   Assert.Contains(App.FehlerLogger.FehlerListe, Function(z) z.EndsWith("Sensor Block 1 Error"))
                   ' Gateway reception goes on by itself once the upload is over.
                   Ui.Gateway.Erp1(&HF6, {&H70}, &H29C000)
                   Assert.True(Ui.Until(Function() Not IsNothing(Eintrag("0029C000"))))
                   Fenster.Close()
               End Sub)
    End Sub

    <Fact>
    Public Sub UnusablePort_IsLoggedAndTheProgramGoesOn()
        Ui.Run(Sub()
                   App.Sensorport = "/dev/ttyUSB-missing"
                   App.SensorMenu.PerformClick()
                   ' With a port that cannot be used, the menu docks no Sensor window and logs a
                   ' line starting "Sensor: ".
                   Assert.Empty(Ui.Fenster(Of Sensor))
                   Assert.StartsWith("Sensor: ", App.FehlerLogger.FehlerListe.Last)
                   Assert.Single(Ui.Fenster(Of ProjExpl))
                   ' The window itself logs a port it cannot open, and still loads.
                   Dim Anzahl = App.FehlerLogger.FehlerListe.Count
                   ' Building the window directly bypasses the menu's port check, so the window's
                   ' own handling of the bad port is what gets tested.
                   Dim Fenster As New Sensor(App)
                   Fenster.Show(App.DockPanel1, WeifenLuo.WinFormsUI.Docking.DockState.Document)
                   ' Exactly one new log line, written by the window itself.
                   Assert.Equal(Anzahl + 1, App.FehlerLogger.FehlerListe.Count)
                   ' The window's timer still runs after the port failure.
                   Assert.True(Fenster.Timer1.Enabled)
                   Fenster.Close()
               End Sub)
    End Sub
End Class
