' Drives a sensor over its own serial port: it uploads firmware images chosen from a checksummed
' XML package, and it keeps a list of 8-digit hex IDs that can be sent to the device. Timer1 moves
' every received byte into the shared SensorRx list. It also consumes "F" reports, which tick the
' matching ID. The upload routines poll the front of that list for an "E" acknowledgement between
' Wait calls. A firmware upload stops the main form's Timer2 while blocks go out and restarts it
' afterwards if the main port is open. Check marks in the ID list change only while
' SensorChangeEnable is set.
Imports System.ComponentModel
Imports System.IO

Public Class Sensor
	Private MainForm As MainApp
	Private SensorPN As Integer
	''' <summary>
	''' Read by CheckedListBox1_ItemCheck. Code sets it to True only around its own Add calls, so
	''' their check state sticks while user clicks are undone.
	''' </summary>
	Private SensorChangeEnable As Boolean = False

	''' <summary>
	''' Received bytes in arrival order. Timer1_Tick appends to the end, and the "F" parser and both
	''' acknowledgement loops remove from index 0.
	''' </summary>
	Private SensorRx As New List(Of Byte)

	''' <summary>
	''' Built fresh by each Ask call and read by the dialog's button and mouse handlers.
	''' </summary>
	Private auswahldialog As System.Windows.Forms.Form
	Private Baumansicht As System.Windows.Forms.TreeView
	''' <summary>
	''' Result of Ask: the chosen node's text ("name version") and its Name ("pack" or "firm").
	''' Button2_Click presets both to "nothing" so that a cancel can be detected.
	''' </summary>
	Private SelectedPackName As String
	Private SelectedPackKey As String

	''' <summary>
	''' The main form supplies the port name, the logger, Wait and Timer2.
	''' </summary>
	Sub New(ByVal mainApp As MainApp)
		MainForm = mainApp
		' Dieser Aufruf ist für den Designer erforderlich.
		InitializeComponent()

	End Sub

	Private Sub Sensor_Load(sender As Object, e As EventArgs) Handles Me.Load
		' A port that is missing or already in use is logged, and the window opens without it.
		SerialPortSensor.PortName = MainForm.Sensorport
		SerialPortSensor.BaudRate = 256000
		Try
			SerialPortSensor.Open()
		Catch ex As Exception
			MainForm.FehlerLogger.Fehler = "Sensor: " & ex.Message
		End Try

		Timer1.Start()
	End Sub

	''' <summary>
	''' With no node selected, SelectedNode is Nothing and the first access throws. The empty Catch
	''' then leaves both fields at their preset "nothing".
	''' </summary>
	Private Sub OkButtonClick(sender As Button, e As EventArgs)
		Try
			SelectedPackName = Baumansicht.SelectedNode.Text
			SelectedPackKey = Baumansicht.SelectedNode.Name
		Catch ex As Exception
		End Try
		auswahldialog.Close()
	End Sub
	Private Sub CancelButtonClick(sender As Button, e As EventArgs)
		auswahldialog.Close()
	End Sub
	''' <summary>
	''' Pressing the mouse on the dialog or the tree drops the current selection.
	''' </summary>
	Private Sub Baumansicht_MouseDown(sender As Object, e As MouseEventArgs)
		Baumansicht.SelectedNode = Nothing
		Baumansicht.Focus()
	End Sub
	''' <summary>
	''' Builds and shows a modal tree of packs with their firmwares as children, and returns only
	''' after OK or Cancel closes it.
	''' </summary>
	Private Sub Ask(firmwarefile As FirmwareFile)
		Me.auswahldialog = New Form
		Me.Baumansicht = New TreeView
		Dim abbrechenButton As Button = New Button()
		Dim okButton As Button = New Button()
		With Me.auswahldialog

			.Width = 305
			.Height = 507
			.FormBorderStyle = FormBorderStyle.FixedDialog
			.BackColor = Color.FromArgb(239, 239, 242)
			.ControlBox = False
			.Text = "Select image"
			.ShowInTaskbar = False
			.ShowIcon = False

			.CancelButton = abbrechenButton
			AddHandler .MouseDown, AddressOf Baumansicht_MouseDown
		End With
		With Me.Baumansicht
			.Left = 12
			.Top = 12
			.Width = 275
			.Height = 426
			.ImageList = ImageList1
			.BeginUpdate()
			AddHandler .MouseDown, AddressOf Baumansicht_MouseDown

			' Each pack node is named "pack" and is added only if it holds at least one firmware,
			' so empty packs never appear.
			For Each firmwarepack As FirmwarePack In firmwarefile.FirmwarePacks
				Dim hatImages As Boolean = False
				Dim node As New TreeNode(firmwarepack.Name + " " + firmwarepack.Version)
				node.Name = "pack"

				For Each firmware As Firmware In firmwarepack.Firmwares
					hatImages = True
					Dim modeler As Integer = 1
					Dim authentifizierung As Boolean = True
					Dim entertainment As Boolean = False
					Select Case modeler
						Case 1
							Dim firmwarenode As New TreeNode(firmware.Name + " " + firmware.Version)
							firmwarenode.Name = "firm"

							If authentifizierung = False Then firmwarenode.BackColor = Color.LightCoral
							If entertainment = True Then firmwarenode.BackColor = Color.LightYellow

							' The icon comes from the first matching substring of the lowercased
							' name: "app" gives 1, "stack" gives 2, "loader" or "boot" give 3, and
							' anything else gives 0. For example, "BootApp" matches "app" first
							' and gets 1.
							If firmware.Name.ToLower.Contains("app") = True Then
								firmwarenode.ImageIndex = 1
								firmwarenode.SelectedImageIndex = 1
							ElseIf firmware.Name.ToLower.Contains("stack") = True Then
								firmwarenode.ImageIndex = 2
								firmwarenode.SelectedImageIndex = 2
							ElseIf firmware.Name.ToLower.Contains("loader") = True Then
								firmwarenode.ImageIndex = 3
								firmwarenode.SelectedImageIndex = 3
							ElseIf firmware.Name.ToLower.Contains("boot") = True Then
								firmwarenode.ImageIndex = 3
								firmwarenode.SelectedImageIndex = 3
							Else
								firmwarenode.ImageIndex = 0
								firmwarenode.SelectedImageIndex = 0
							End If
							node.Nodes.Add(firmwarenode)
					End Select
				Next
				If hatImages Then .Nodes.Add(node)
			Next
			.EndUpdate()
		End With
		' The placeholder's key is "nothing", so confirming it leaves SelectedPackKey at "nothing"
		' and Button2_Click uploads nothing.
		If Baumansicht.Nodes.Count = 0 Then Baumansicht.Nodes.Add("nothing", "Nothing for this Device!")
		With abbrechenButton
			.Left = 12
			.Top = 444
			.Width = 75
			.Height = 23
			.Text = "Cancel"
			.FlatStyle = FlatStyle.Flat
			AddHandler .Click, Sub(s, ex) CancelButtonClick(s, ex)
		End With
		With okButton
			.Left = 212
			.Top = 444
			.Width = 75
			.Height = 23
			.Text = "OK"
			.FlatStyle = FlatStyle.Flat
			AddHandler .Click, Sub(s, ex) OkButtonClick(s, ex)
		End With

		auswahldialog.Controls.Add(Baumansicht)
		auswahldialog.Controls.Add(abbrechenButton)
		auswahldialog.Controls.Add(okButton)
		auswahldialog.ShowDialog()
		auswahldialog.Dispose()
	End Sub

	''' <summary>
	''' Sends "E" and then the blocks in order with a zero-based index, logging a one-based count
	''' such as "Block 3 von 10". After any block returns nonzero, the loop still runs but sends
	''' nothing more.
	''' </summary>
	Private Sub SensorFirmwareUpdate(firmware As Firmware)
		Dim antwort As UInt32 = 0
		Dim blockcount As UInt32 = &H1

		SerialPortSensor.Write("E")
		MainForm.Wait(100)

		For Each firmwareblock In firmware.FirmwareBlocks
			If antwort = 0 Then
				MainForm.FehlerLogger.Fehler = CStr(Date.Now) + "." + Date.Now.Millisecond.ToString.PadLeft(3, "0"c) + " - Sensor Block " + CStr(blockcount) + " von " + CStr(firmware.FirmwareBlocks.Count)
				antwort = SensorFirmwareUpdateBlock(firmwareblock, blockcount - 1)
				blockcount += 1
			End If
		Next
		' Pairs with the Timer2.Stop in each block send.
		If MainForm.SerialPort1.IsOpen Then MainForm.Timer2.Start()
	End Sub
	''' <summary>
	''' Returns 0 when the sensor answers "E" and 1 otherwise. With an empty Sensorport nothing is
	''' sent, and Nothing converts to 0 for UInteger.
	''' </summary>
	Private Function SensorFirmwareUpdateBlock(firmwareblock As FirmwareBlock, ByVal count As Integer) As UInteger
		Dim data As New List(Of Byte)
		Dim info As New List(Of Byte)
		Dim time As Date = Date.Now

		If MainForm.Sensorport <> "" Then
			' Clears leftover bytes so that an earlier "E" cannot pass as this block's
			' acknowledgement.
			SensorRx.Clear()

			Dim fwinfo = firmwareblock.Info
			data = firmwareblock.Data.ToList
			' Builds a 19-byte header, all little-endian. Address, CRCinput and CRCraw take 4
			' bytes each, the three lengths take their low 2 bytes each, and Blockcount adds one
			' byte. For example, address &H08004000 becomes 00 40 00 08.
			info.Add(CByte((fwinfo.Adress >> (8 * 0)) And &HFF))
			info.Add(CByte((fwinfo.Adress >> (8 * 1)) And &HFF))
			info.Add(CByte((fwinfo.Adress >> (8 * 2)) And &HFF))
			info.Add(CByte((fwinfo.Adress >> (8 * 3)) And &HFF))
			info.Add(CByte((fwinfo.CRCinput >> (8 * 0)) And &HFF))
			info.Add(CByte((fwinfo.CRCinput >> (8 * 1)) And &HFF))
			info.Add(CByte((fwinfo.CRCinput >> (8 * 2)) And &HFF))
			info.Add(CByte((fwinfo.CRCinput >> (8 * 3)) And &HFF))
			info.Add(CByte((fwinfo.CRCraw >> (8 * 0)) And &HFF))
			info.Add(CByte((fwinfo.CRCraw >> (8 * 1)) And &HFF))
			info.Add(CByte((fwinfo.CRCraw >> (8 * 2)) And &HFF))
			info.Add(CByte((fwinfo.CRCraw >> (8 * 3)) And &HFF))
			info.Add(CByte((fwinfo.lengthAES >> (8 * 0)) And &HFF))
			info.Add(CByte((fwinfo.lengthAES >> (8 * 1)) And &HFF))
			info.Add(CByte((fwinfo.lengthLZ4 >> (8 * 0)) And &HFF))
			info.Add(CByte((fwinfo.lengthLZ4 >> (8 * 1)) And &HFF))
			info.Add(CByte((fwinfo.lengthraw >> (8 * 0)) And &HFF))
			info.Add(CByte((fwinfo.lengthraw >> (8 * 1)) And &HFF))
			info.Add(fwinfo.Blockcount)

			MainForm.Timer2.Stop()


			' Frame order: "I", the 19 header bytes, one index byte, "D", then the raw block data.
			SerialPortSensor.Write("I")

			SerialPortSensor.Write(info.ToArray, 0, info.Count)
			' An index above 255 makes CByte throw an OverflowException.
			SerialPortSensor.Write({CByte(count)}, 0, 1)

			SerialPortSensor.Write("D")
			SerialPortSensor.Write(data.ToArray, 0, data.Count)

			Dim antwort As UInteger = 1
			' Polls up to 101 times, 50 ms apart, which is about 5 seconds. Bytes other than "E"
			' are discarded. An "E" sets i to 100 so the loop ends after this pass.
			For i As Integer = 0 To 100
				MainForm.Wait(50)
				If SensorRx.Count > 0 Then
					Dim mybyte As Byte = SensorRx.ElementAt(0)
					SensorRx.RemoveAt(0)
					If mybyte = Asc("E"c) Then i = 100 : antwort = 0
				End If
			Next
			MainForm.Wait(50)
			' Without an "E" the block is logged as failed and 1 tells the caller to send no
			' further block of this image.
			If antwort <> 0 Then MainForm.FehlerLogger.Fehler = CStr(Date.Now) + "." + Date.Now.Millisecond.ToString.PadLeft(3, "0"c) + " - Sensor Block " + CStr(count + 1) + " Error"
			Return antwort
		End If
		Return Nothing
	End Function
	''' <summary>
	''' Exceptions while reading are swallowed. Every byte is logged as a character.
	''' </summary>
	Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
		Try
			If SerialPortSensor.IsOpen = True Then
				Do While SerialPortSensor.BytesToRead > 0
					Dim mybyte As Integer = SerialPortSensor.ReadByte

					SensorRx.Add(CByte(mybyte))
					MainForm.FehlerLogger.Fehler = CStr(Date.Now) + "." + Date.Now.Millisecond.ToString.PadLeft(3, "0"c) + " Rx: " + Chr(mybyte)
				Loop
			End If
		Catch ex As Exception
		End Try

		' Handles at most one byte or frame per tick, and only once 5 or more bytes are waiting. A
		' lone "E" therefore stays in the list for the polling loops.
		If SensorRx.Count >= 5 Then
			' 0 ..4
			If SensorRx(0) = Asc("F"c) Then
				' Bytes 1 to 4 are read in the machine's byte order. For example, on a
				' little-endian machine "F" 78 56 34 12 becomes 0x12345678 and the text
				' "12345678".
				Dim number As UInt32 = BitConverter.ToUInt32(SensorRx.ToArray, 1)
				SensorRx.RemoveAt(0)
				SensorRx.RemoveAt(0)
				SensorRx.RemoveAt(0)
				SensorRx.RemoveAt(0)
				SensorRx.RemoveAt(0)
				Dim numbertext As String = Hex(number).PadLeft(8, "0"c)
				MainForm.FehlerLogger.Fehler = CStr(Date.Now) + "." + Date.Now.Millisecond.ToString.PadLeft(3, "0"c) + "Sensor Done: " + "0x" + numbertext
				' Moves the ID to the end of the list as checked. The flag lets ItemCheck keep the
				' new state.
				If CheckedListBox1.Items.Contains(numbertext) Then
					SensorChangeEnable = True
					CheckedListBox1.Items.Remove(numbertext)
					CheckedListBox1.Items.Add(numbertext, True)
					SensorChangeEnable = False
				End If
			Else
				' Any other leading byte is dropped one per tick until an "F" reaches the front.
				SensorRx.RemoveAt(0)
			End If

		End If
	End Sub

	Private Sub TextBox1_TextChanged(sender As Object, e As EventArgs) Handles TextBox1.TextChanged

	End Sub

	''' <summary>
	''' On Enter, collects IDs from every line. Text is uppercased so that stored IDs match the
	''' uppercase Hex text used for "F" reports. A "0X" line takes the 8 characters after the
	''' prefix, and other lines are ignored.
	''' </summary>
	Private Sub TextBox1_KeyDown(sender As Object, e As KeyEventArgs) Handles TextBox1.KeyDown
		Dim newidlist As New List(Of String)
		If e.KeyData = Keys.Enter Then
			Try
				For Each formulartext As String In TextBox1.Lines
					formulartext = formulartext.ToUpper
					If formulartext.StartsWith("30S") = True Then
						' A scanned "30S" line holds 8 ID characters: 7 to 14 if "+" is at index
						' 15, otherwise 3 to 10 if "+" is at index 11. A line too short for the
						' second form throws, so later lines are not read and the text box keeps
						' its text.
						If formulartext.Length > 15 AndAlso formulartext.ElementAt(15) = "+" Then
							newidlist.Add(formulartext.Substring(7, 8))
						ElseIf formulartext.ElementAt(11) = "+" Then
							newidlist.Add(formulartext.Substring(3, 8))
						End If
					ElseIf formulartext.StartsWith("0X") = True Then
						' A "0X" line shorter than 10 characters throws. The message box then
						' appears and the box keeps its text.
						newidlist.Add(formulartext.Substring(2, 8))
					End If
				Next
				' Reached only when every line parsed without an exception.
				TextBox1.Lines = {}
			Catch ex As Exception
				MsgBox(MainForm.KeineGültigeAdresseBittenur8stelligeHexadezimaleAdresseneingeben, , Me.Text)
			End Try
			' Stops Enter from also inserting a new line into the text box.
			e.Handled = True
			e.SuppressKeyPress = True
			For Each newid As String In newidlist
				' Each ID must be hex digits and must convert to UInt32. Failures show a message
				' and are skipped, and IDs already in the list are not added again.
				If isValidString(newid, "0123456789abcdefABCDEF") = True Then
					Try
						Convert.ToUInt32(newid, 16)
					Catch ex As Exception
						MsgBox(MainForm.KeineGültigeAdresseBittenur8stelligeHexadezimaleAdresseneingeben, , Me.Text)
						Continue For
					End Try
				Else
					MsgBox(MainForm.KeineGültigeAdresseBittenur8stelligeHexadezimaleAdresseneingeben, , Me.Text)
					Continue For
				End If
				MainApp.FehlerLogger.Fehler = newid
				If CheckedListBox1.Items.Contains(newid) = False Then
					SensorChangeEnable = True
					CheckedListBox1.Items.Add(newid, False)
					SensorChangeEnable = False
				End If

			Next
		End If
	End Sub

	Private Sub CheckedListBox1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CheckedListBox1.SelectedIndexChanged

	End Sub

	Private Sub CheckedListBox1_ItemCheck(sender As Object, e As ItemCheckEventArgs) Handles CheckedListBox1.ItemCheck
		' Without the flag, every check change is undone, so user clicks cannot change check
		' state.
		If SensorChangeEnable = False Then e.NewValue = e.CurrentValue
	End Sub

	''' <summary>
	''' Copies the checked items first, because removing entries while enumerating CheckedItems
	''' would break the enumeration.
	''' </summary>
	Private Sub Button5_Click(sender As Object, e As EventArgs) Handles Button5.Click
		Dim ids As New List(Of String)
		For Each id In CheckedListBox1.CheckedItems
			ids.Add(id.ToString)
		Next
		For Each id In ids
			CheckedListBox1.Items.Remove(id)
		Next
	End Sub

	Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
		CheckedListBox1.Items.Clear()
	End Sub

	Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
		CheckedListBox1.Items.Remove(CheckedListBox1.SelectedItem)
	End Sub

	''' <summary>
	''' Sends every list entry, checked or not, after "S" as exactly 32 little-endian UInt32 values,
	''' which is 128 bytes. The list is padded with zeros, and entries past the 32nd are left out.
	''' For example, 3 IDs go out as 3 values plus 29 zeros.
	''' </summary>
	Private Sub Button10_Click(sender As Object, e As EventArgs) Handles Button10.Click
		Dim ids As New List(Of UInt32)
		Dim idssend As New List(Of Byte)
		Dim i As Object

		For Each id In CheckedListBox1.Items
			ids.Add(Convert.ToUInt32(CType(id, String), 16))
		Next
		Do While ids.Count < 32
			ids.Add(0)
		Loop

		For j As Integer = 0 To 31
			idssend.Add(CByte((ids(j) >> (8 * 0)) And &HFF))
			idssend.Add(CByte((ids(j) >> (8 * 1)) And &HFF))
			idssend.Add(CByte((ids(j) >> (8 * 2)) And &HFF))
			idssend.Add(CByte((ids(j) >> (8 * 3)) And &HFF))
		Next
		MainApp.FehlerLogger.Fehler = CStr(idssend.Count)
		MainForm.FehlerLogger.Fehler = CStr(Date.Now) + "." + Date.Now.Millisecond.ToString.PadLeft(3, "0"c) + " - ID Upload Start"

		SerialPortSensor.Write("S")
		SerialPortSensor.Write(idssend.ToArray, 0, idssend.Count)
		' Polls 11 times, 25 ms apart. An "E" sets i to 100. A normal loop end leaves i at 11,
		' which the test below uses to tell the two outcomes apart.
		For i = 0 To 10
			MainForm.Wait(25)
			If SensorRx.Count > 0 Then
				Dim mybyte As Byte = SensorRx.ElementAt(0)
				SensorRx.RemoveAt(0)
				If mybyte = Asc("E"c) Then i = 100
			End If
		Next

		If i >= 100 Then
			MainForm.FehlerLogger.Fehler = CStr(Date.Now) + "." + Date.Now.Millisecond.ToString.PadLeft(3, "0"c) + " - ID Upload Done"
		Else
			MainForm.FehlerLogger.Fehler = CStr(Date.Now) + "." + Date.Now.Millisecond.ToString.PadLeft(3, "0"c) + " - ID Upload Error"
		End If
	End Sub

	''' <summary>
	''' Expected layout: XML, then 10 trailing bytes whose last 4 hold a big-endian checksum (hence
	''' the reverse). For example, in a 1000-byte file, bytes 996 to 999 hold the checksum, which is
	''' computed over bytes 0 to 989 only. A file shorter than 10 bytes throws in GetRange or
	''' RemoveRange.
	''' </summary>
	Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
		Dim firmwarefile As New FirmwareFile

		OpenFileDialog1.Filter = "NORDETRA Firmware Package|*.dcp"
		OpenFileDialog1.FileName = ""
		If OpenFileDialog1.ShowDialog() = DialogResult.OK Then
			Dim filebytes() As Byte = My.Computer.FileSystem.ReadAllBytes(OpenFileDialog1.FileName)

			Dim filebytelist As List(Of Byte) = filebytes.ToList
			Dim crcdateibytes() As Byte = filebytelist.GetRange(filebytelist.Count - 4, 4).ToArray
			Array.Reverse(crcdateibytes, 0, 4)
			Dim crcdatei As UInt32 = BitConverter.ToUInt32(crcdateibytes, 0)
			filebytelist.RemoveRange(filebytelist.Count - 10, 10)
			filebytes = filebytelist.ToArray

			Dim crc As New Crc32
			If crc.ComputeChecksum(filebytes) <> crcdatei Then
				MsgBox("Invalid file", , Me.Text)
				Exit Sub
			End If

			Dim mstream As New MemoryStream
			mstream.Write(filebytes, 0, filebytes.Length)
			mstream.Seek(0, SeekOrigin.Begin)
			Dim xmlserializer As New System.Xml.Serialization.XmlSerializer(firmwarefile.GetType)
			Try
				firmwarefile = CType(xmlserializer.Deserialize(mstream), FirmwareFile)
				mstream.Close()
			Catch ex As Exception
				MsgBox("Invalid file", , Me.Text)
				mstream.Close()
				Exit Sub
			End Try

			SelectedPackName = "nothing"
			SelectedPackKey = "nothing"
			Ask(firmwarefile)
			If SelectedPackName = "nothing" Or SelectedPackKey = "nothing" Then
			Else
				MainApp.FehlerLogger.Fehler = SelectedPackName
				MainApp.FehlerLogger.Fehler = SelectedPackKey
				' For "firm", every firmware in every pack whose text matches is uploaded, so
				' identical texts upload more than once. For "pack", each firmware of each
				' matching pack is uploaded in order.
				If SelectedPackKey = "firm" Then
					For Each firmwarepack As FirmwarePack In firmwarefile.FirmwarePacks
						For Each firmware As Firmware In firmwarepack.Firmwares
							If firmware.Name + " " + firmware.Version = SelectedPackName Then
								SensorFirmwareUpdate(firmware)
							End If
						Next
					Next
				ElseIf SelectedPackKey = "pack" Then
					For Each firmwarepack As FirmwarePack In firmwarefile.FirmwarePacks
						If firmwarepack.Name + " " + firmwarepack.Version = SelectedPackName Then
							For Each firmware As Firmware In firmwarepack.Firmwares
								SensorFirmwareUpdate(firmware)
							Next
						End If
					Next
				End If


				MainForm.FehlerLogger.Fehler = CStr(Date.Now) + "." + Date.Now.Millisecond.ToString.PadLeft(3, "0"c) + " - Sensor USB Stick Upload beendet"
			End If
		End If

	End Sub

	''' <summary>
	''' Ticks a fixed ID the same way an "F" report would, but only if it is already listed.
	''' </summary>
	Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
		Dim number As UInt32 = &H421062A
		Dim numbertext As String = Hex(number).PadLeft(8, "0"c)
		If CheckedListBox1.Items.Contains(numbertext) Then
			SensorChangeEnable = True
			CheckedListBox1.Items.Remove(numbertext)
			CheckedListBox1.Items.Add(numbertext, True)
			SensorChangeEnable = False
		End If
	End Sub

	''' <summary>
	''' Sends "T" followed by the selected ID's four bytes in the machine's byte order. Nothing is
	''' sent when no item is selected.
	''' </summary>
	Private Sub Button6_Click(sender As Object, e As EventArgs) Handles Button6.Click
		If IsNothing(CheckedListBox1.SelectedItem) = False Then


			Dim idBytes As Byte() = BitConverter.GetBytes(Convert.ToUInt32(CType(CheckedListBox1.SelectedItem, String), 16))

			SerialPortSensor.Write("T")
			SerialPortSensor.Write(idBytes, 0, idBytes.Count)
			MainForm.FehlerLogger.Fehler = CStr(Date.Now) + "." + Date.Now.Millisecond.ToString.PadLeft(3, "0"c) + " - Forcing : 0x" & CheckedListBox1.SelectedItem
		End If
	End Sub
	''' <summary>
	''' An empty string returns True, since there is no character to reject.
	''' </summary>
	Public Function isValidString(ByVal txt As String, ByVal validChars As String) As Boolean
		For i As Integer = 0 To txt.Length - 1
			If Not validChars.Contains(txt(i)) Then Return False
		Next
		Return True
	End Function

	''' <summary>
	''' Stops the timer first so that no further tick reads the port while it is closing.
	''' </summary>
	Private Sub Sensor_Closing(sender As Object, e As CancelEventArgs) Handles Me.Closing
		Timer1.Stop()
		SerialPortSensor.Close()
	End Sub
End Class
