Imports System.IO
Imports System.Security.Cryptography
Imports System.Numerics


''' <summary>
''' Docked panel that lists radio devices in two ListView groups, projected and available, refreshes
''' their rows from incoming telegrams through UpdateEnOList, and keeps the projected ones in the
''' Switch list. Every method indexes a row's sub-items by position: 0 name, 1 "ID: " plus eight hex
''' digits, 2 signal in dBm, 3 description, 4 device type text, 5 last decoded value.
''' </summary>
Public Class EnOExpl
    Inherits WeifenLuo.WinFormsUI.Docking.DockContent

    ''' <summary>
    ''' Records of the projected devices, from which the projected rows are built. LoadEno stores
    ''' the caller's list reference itself, so additions and removals here change that same list. It
    ''' must be assigned before the form loads, because the Load handler enumerates it.
    ''' </summary>
    Public Switch As List(Of EnO_Switch_Daten_C)
    ''' <summary>
    ''' Click state shared by ListView1_MouseDown and Timer1_Tick: whether the next press opens a
    ''' new click window, whether a second press fell inside it, and how much time has been counted
    ''' in that window so far.
    ''' </summary>
    Dim isFirstClick As Boolean = True
    Dim isDoubleClick As Boolean = False
    Dim milliseconds As Integer = 0
    Dim EnOListe As List(Of String)
    ''' <summary>
    ''' Pending icon restores. Each entry holds a row, the image index to put back and the time
    ''' after which Timer2_Tick puts it back.
    ''' </summary>
    Dim Timeoutliste As New List(Of Eno_Timeout)
    ''' <summary>
    ''' Per-device secure state: ID, key, derived K1 and K2, and the rolling counter. It is filled
    ''' only from teach-in telegrams in UpdateEnOList and read when secure data telegrams arrive.
    ''' </summary>
    Dim SecureListe As New List(Of Eno_Secure)
    ''' <summary>
    ''' Owning application window. It supplies all localized strings and group names and receives
    ''' the selection, rename and close callbacks.
    ''' </summary>
    Dim MainForm As MainApp

    ''' <summary>
    ''' MainForm is stored before InitializeComponent runs. Switch is not set here; it has to come
    ''' through the public field or LoadEno before the Load event.
    ''' </summary>
    Sub New(ByVal mainApp As MainApp)

        Me.MainForm = mainApp

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

    End Sub
    ''' <summary>
    ''' Turns a string of hex digit pairs into bytes, two characters per byte in order; for example
    ''' "0AFF" gives {10, 255}. The input needs an even number of hex digits, and Convert.ToByte
    ''' throws on a pair that is not hex.
    ''' </summary>
    Public Shared Function StringToByteArray(ByVal hex As String) As Byte()
        Dim NumberChars As Integer = hex.Length
        ' The upper bound is half the length minus one, so four characters give a two-element
        ' array.
        Dim bytes(NumberChars / 2 - 1) As Byte
        For i As Integer = 0 To NumberChars - 1 Step 2
            bytes(i / 2) = Convert.ToByte(hex.Substring(i, 2), 16)
        Next
        Return bytes
    End Function
    ''' <summary>
    ''' True when the comma-separated telegram has at least count fields; for example "1,2,3"
    ''' satisfies a count of 3 but not 4. A Nothing string gives False, so callers use this to guard
    ''' field access by index.
    ''' </summary>
    Private Shared Function HasFields(ByVal SensorWert As String, ByVal count As Integer) As Boolean
        Return SensorWert IsNot Nothing AndAlso SensorWert.Split(","c).Length >= count
    End Function
    ''' <summary>
    ''' Derives the two CMAC subkeys from secure.Key following the AES-CMAC scheme. L is the AES
    ''' encryption of a zero data block, K1 is L doubled, and K2 is K1 doubled. Each doubling is a
    ''' one-bit left shift of the 128-bit value, plus a fold of 135 into the last byte when the bit
    ''' shifted out was set. Both results are stored on secure as 32 uppercase hex digits, which the
    ''' CMAC checks turn back into bytes.
    ''' </summary>
    Private Sub CalcK1K2(ByVal secure As Eno_Secure)
        Dim encrypted() As Byte
        Dim K1() As Byte
        Dim K2() As Byte
        Dim data(15) As Byte
        Dim IV(15) As Byte
        ' The key comes from the 32 hex digits the teach-in path assembles, which gives the 16
        ' bytes that the 128-bit settings below describe.
        Dim KEY() As Byte = StringToByteArray(secure.Key)

        Using aesAlg As Aes = Aes.Create()

            ' With a zero IV and exactly one 16-byte block, CBC gives the same output as a single
            ' plain AES block encryption, which is what the subkey step needs. Without padding,
            ' the output stays one block long.
            aesAlg.Mode = CipherMode.CBC
            aesAlg.Padding = PaddingMode.None
            aesAlg.KeySize = 128
            aesAlg.BlockSize = 128


            aesAlg.Key = KEY
            aesAlg.IV = IV

            ' Create a encryptor to perform the stream transform.
            Dim encryptor As ICryptoTransform = aesAlg.CreateEncryptor(aesAlg.Key, aesAlg.IV)

            ' Create the streams used for encryption.
            Using msEncrypt As New MemoryStream()
                Using csEncrypt As New CryptoStream(msEncrypt, encryptor, CryptoStreamMode.Write)

                    ' Writes the 16 zero bytes. FlushFinalBlock completes that block before
                    ' ToArray reads the ciphertext.
                    csEncrypt.Write(data, 0, data.Length)
                    csEncrypt.FlushFinalBlock()
                    encrypted = msEncrypt.ToArray()
                    IV = aesAlg.IV.ToArray
                End Using
            End Using
            Array.Resize(encrypted, 16)
            Array.Reverse(encrypted)
            ' BigInteger reads bytes little-endian and treats a set top bit as negative. So the
            ' big-endian ciphertext is reversed first and a zero byte is appended to keep the
            ' value positive. The second Reverse restores big-endian order for the top-bit test
            ' below.
            Dim bL As BigInteger = New BigInteger(encrypted.Concat({CByte(0)}).ToArray)
            Array.Reverse(encrypted)
            ' Adding the value to itself is the one-bit left shift. If the top bit was set, the
            ' sum needs a 17th byte, which Array.Resize drops. A shorter result is padded with
            ' zero high bytes, so K1 always holds the low 128 bits.
            bL = bL + bL
            K1 = bL.ToByteArray
            Array.Resize(K1, 16)
            ' After reversing back to big-endian, index 15 is the least significant byte. For
            ' example, if L starts with a byte of 0x80 or more, the carry is lost in the resize
            ' and the last byte is XORed with 135.
            Array.Reverse(K1)
            If (encrypted(0) And &H80) = &H80 Then
                K1(15) = K1(15) Xor 135
            End If
            Array.Reverse(K1)
            Dim Y As BigInteger = New BigInteger(K1.Concat({CByte(0)}).ToArray)
            Array.Reverse(K1)
            ' The same doubling produces K2 from K1, with the top-bit test made on K1(0) in
            ' big-endian order.
            Y = Y * 2
            K2 = Y.ToByteArray
            Array.Resize(K2, 16)
            Array.Reverse(K2)
            If (K1(0) And &H80) = &H80 Then
                K2(15) = K2(15) Xor 135
            End If
        End Using
        ' Hex gives uppercase digits without leading zeros, so each byte is padded to two
        ' characters; for example 10 becomes "0A".
        secure.K1 = ""
        For Each a As Byte In K1
            secure.K1 += Hex(a).PadLeft(2, "0")
        Next
        secure.K2 = ""
        For Each a As Byte In K2
            secure.K2 += Hex(a).PadLeft(2, "0")
        Next
    End Sub
    ''' <summary>
    ''' Checks a secure data telegram against the stored rolling counter while allowing the sender
    ''' to be ahead. It tries secure.RLC, then +1, and so on, for 100 counters in all. On a match
    ''' secure.RLC is left at the counter that matched; otherwise it goes back to its start value
    ''' and False is returned. Example: stored 10, sender used 12; the third try matches and RLC
    ''' stays at 12.
    ''' </summary>
    Private Function CheckWindowCMAC(ByVal secure As Eno_Secure, ByVal SensorWert As String) As Boolean
        Dim gültig As Boolean

        Dim Index As Byte = 0
        Dim SaveRLC As UInteger = secure.RLC
        Dim KEY() As Byte = StringToByteArray(secure.Key)
        Dim K2() As Byte = StringToByteArray(secure.K2)
        ' Runs CheckCMACForRLC for counters 0 to 57343 with seven workers, i = 0 to 6, each
        ' covering 8192 values. Each worker owns its Aes object because CheckCMACForRLC
        ' reconfigures the instance it receives.
        Parallel.For(0, 7,
          Sub(i)
              Using aesAlg As Aes = Aes.Create()
                  For j As UShort = 0 To 8191
                      CheckCMACForRLC(aesAlg, KEY, i * 8192 + j, K2, SensorWert)
                  Next
              End Using
          End Sub)


        ' The sequential search starts from the stored counter. secure.RLC is only incremented
        ' after a failed check, so on success it names the counter that verified.
        secure.RLC = SaveRLC
        Do
            gültig = CheckCMAC(secure, SensorWert)
            If gültig = False Then
                secure.RLC += 1
            End If
            ' Index is a Byte, but the loop stops at 100, so it cannot wrap.
            Index += 1
        Loop Until gültig Or Index >= 100
        ' A telegram that fails all 100 tries leaves the stored counter unchanged.
        If Not gültig Then secure.RLC = SaveRLC

        Return gültig
    End Function
    ''' <summary>
    ''' Computes the truncated CMAC for one explicit counter with the supplied Aes instance and
    ''' compares it with the telegram. It builds the same block as CheckCMAC but takes the counter
    ''' as a parameter instead of reading secure.RLC. It only reads the shared Key and K2 arrays and
    ''' writes only to the instance it is given.
    ''' </summary>
    Private Function CheckCMACForRLC(ByVal aesAlg As Aes, ByVal Key As Byte(), ByVal RLC As UShort, ByVal K2 As Byte(), ByVal SensorWert As String) As Boolean

        Dim ListeWindowCMAC As New List(Of Byte)

        ' The message is four bytes: telegram fields 0 and 1, then the counter's high and low byte
        ' (counter 300 gives 1 and 44). Then 0x80 and eleven zeros pad it to one block, the form
        ' CMAC XORs with K2 for a short last block.
        ListeWindowCMAC.Add(CByte(SensorWert.Split(",")(0)))
        ListeWindowCMAC.Add(CByte(SensorWert.Split(",")(1)))
        ListeWindowCMAC.Add(CByte((RLC >> 8) And &HFF))
        ListeWindowCMAC.Add(CByte(RLC And &HFF))
        ListeWindowCMAC.Add(&H80)
        ListeWindowCMAC.Add(0)
        ListeWindowCMAC.Add(0)
        ListeWindowCMAC.Add(0)
        ListeWindowCMAC.Add(0)
        ListeWindowCMAC.Add(0)
        ListeWindowCMAC.Add(0)
        ListeWindowCMAC.Add(0)
        ListeWindowCMAC.Add(0)
        ListeWindowCMAC.Add(0)
        ListeWindowCMAC.Add(0)
        ListeWindowCMAC.Add(0)


        ' K2 must hold 16 bytes, as CalcK1K2 produces.
        For i = 0 To 15
            ListeWindowCMAC(i) = ListeWindowCMAC(i) Xor K2(i)
        Next i
        Dim encrypted() As Byte

        Dim IV(15) As Byte


        aesAlg.KeySize = 128
        aesAlg.BlockSize = 128

        aesAlg.Key = Key
        aesAlg.IV = IV
        ' ECB on one block without padding is a single AES encryption; this mode ignores the zero
        ' IV.
        aesAlg.Mode = CipherMode.ECB
        aesAlg.Padding = PaddingMode.None

        ' Create a encryptor to perform the stream transform.
        Dim encryptor As ICryptoTransform = aesAlg.CreateEncryptor(aesAlg.Key, aesAlg.IV)

        ' Create the streams used for encryption.
        Using msEncrypt As New MemoryStream()
            Using csEncrypt As New CryptoStream(msEncrypt, encryptor, CryptoStreamMode.Write)

                csEncrypt.Write(ListeWindowCMAC.ToArray(), 0, ListeWindowCMAC.Count)
                csEncrypt.FlushFinalBlock()
                encrypted = msEncrypt.ToArray()
                IV = aesAlg.IV.ToArray
            End Using
        End Using
        ' Only the first three bytes of the AES output are compared; both sides are formatted as
        ' six uppercase hex digits.
        Dim ResultCMAC As String = Hex(encrypted(0)).PadLeft(2, "0") & Hex(encrypted(1)).PadLeft(2, "0") & Hex(encrypted(2)).PadLeft(2, "0")
        ' The telegram carries the three MAC bytes as decimal fields 2 to 4. Hex converts each
        ' decimal string, so "171" gives "AB", matching the format of the AES bytes. At least five
        ' fields are needed, which the caller checks with HasFields.
        Dim checksumCMAC As String = Hex(SensorWert.Split(",")(2)).PadLeft(2, "0") & Hex(SensorWert.Split(",")(3)).PadLeft(2, "0") & Hex(SensorWert.Split(",")(4)).PadLeft(2, "0")
        Return ResultCMAC = checksumCMAC
    End Function
    ''' <summary>
    ''' The same truncated CMAC check as CheckCMACForRLC, but for the counter currently in
    ''' secure.RLC and with a fresh Aes object. CheckWindowCMAC calls it once for each counter it
    ''' tries.
    ''' </summary>
    Private Function CheckCMAC(ByVal secure As Eno_Secure, ByVal SensorWert As String) As Boolean

        Dim K2() As Byte = StringToByteArray(secure.K2)
        Dim ListeWindowCMAC As New List(Of Byte)

        ' Same four-byte message and padding as in CheckCMACForRLC, with the counter taken from
        ' secure.RLC; only its low 16 bits enter the block.
        ListeWindowCMAC.Add(CByte(SensorWert.Split(",")(0)))
        ListeWindowCMAC.Add(CByte(SensorWert.Split(",")(1)))
        ListeWindowCMAC.Add(CByte((secure.RLC >> 8) And &HFF))
        ListeWindowCMAC.Add(CByte(secure.RLC And &HFF))
        ListeWindowCMAC.Add(&H80)
        ListeWindowCMAC.Add(0)
        ListeWindowCMAC.Add(0)
        ListeWindowCMAC.Add(0)
        ListeWindowCMAC.Add(0)
        ListeWindowCMAC.Add(0)
        ListeWindowCMAC.Add(0)
        ListeWindowCMAC.Add(0)
        ListeWindowCMAC.Add(0)
        ListeWindowCMAC.Add(0)
        ListeWindowCMAC.Add(0)
        ListeWindowCMAC.Add(0)


        For i = 0 To 15
            ListeWindowCMAC(i) = ListeWindowCMAC(i) Xor K2(i)
        Next i
        Dim encrypted() As Byte
        Dim IV(15) As Byte
        Dim Key() As Byte = StringToByteArray(secure.Key)
        Using aesAlg As Aes = Aes.Create()

            aesAlg.KeySize = 128
            aesAlg.BlockSize = 128

            aesAlg.Key = Key
            aesAlg.IV = IV
            ' CBC with a zero IV on a single block gives the same bytes as the ECB call in
            ' CheckCMACForRLC, so both methods agree for the same counter.
            aesAlg.Mode = CipherMode.CBC
            aesAlg.Padding = PaddingMode.None

            ' Create a encryptor to perform the stream transform.
            Dim encryptor As ICryptoTransform = aesAlg.CreateEncryptor(aesAlg.Key, aesAlg.IV)

            ' Create the streams used for encryption.
            Using msEncrypt As New MemoryStream()
                Using csEncrypt As New CryptoStream(msEncrypt, encryptor, CryptoStreamMode.Write)

                    csEncrypt.Write(ListeWindowCMAC.ToArray(), 0, ListeWindowCMAC.Count)
                    csEncrypt.FlushFinalBlock()
                    encrypted = msEncrypt.ToArray()
                    IV = aesAlg.IV.ToArray
                End Using
            End Using
        End Using
        ' The same three-byte comparison as in CheckCMACForRLC.
        Dim ResultCMAC As String = Hex(encrypted(0)).PadLeft(2, "0") & Hex(encrypted(1)).PadLeft(2, "0") & Hex(encrypted(2)).PadLeft(2, "0")
        Dim checksumCMAC As String = Hex(SensorWert.Split(",")(2)).PadLeft(2, "0") & Hex(SensorWert.Split(",")(3)).PadLeft(2, "0") & Hex(SensorWert.Split(",")(4)).PadLeft(2, "0")
        Return ResultCMAC = checksumCMAC
    End Function
    ''' <summary>
    ''' Recovers the button code from a secure data telegram. It encrypts a block of the current
    ''' counter (high byte, low byte, fourteen zeros) under the device key in CBC with the fixed IV
    ''' below. It then XORs the first output byte with telegram field 1 and keeps the low four bits.
    ''' secure.RLC must still hold the counter CheckWindowCMAC verified, so this runs before the
    ''' caller advances it. Example: output 0x5A and field 87 (0x57) give 13, shown as A1.
    ''' </summary>
    Private Function GetData(ByVal secure As Eno_Secure, ByVal SensorWert As String) As Byte
        Dim Data() As Byte = {CByte(SensorWert.Split(",")(1))}
        Dim encrypted() As Byte
        ' This fixed IV is used only here; the CMAC paths use a zero IV.
        Dim IV() As Byte = StringToByteArray("3410de8f1aba3eff9f5a117172eacabd")
        Dim Key() As Byte = StringToByteArray(secure.Key)
        Dim ListeWindowCMAC As New List(Of Byte)

        ' The block is exactly 16 bytes, as PaddingMode.None requires.
        ListeWindowCMAC.Add(CByte((secure.RLC >> 8) And &HFF))
        ListeWindowCMAC.Add(CByte(secure.RLC And &HFF))

        ListeWindowCMAC.Add(0)
        ListeWindowCMAC.Add(0)
        ListeWindowCMAC.Add(0)
        ListeWindowCMAC.Add(0)
        ListeWindowCMAC.Add(0)
        ListeWindowCMAC.Add(0)
        ListeWindowCMAC.Add(0)
        ListeWindowCMAC.Add(0)
        ListeWindowCMAC.Add(0)
        ListeWindowCMAC.Add(0)
        ListeWindowCMAC.Add(0)
        ListeWindowCMAC.Add(0)
        ListeWindowCMAC.Add(0)
        ListeWindowCMAC.Add(0)


        Using aesAlg As Aes = Aes.Create()

            aesAlg.KeySize = 128
            aesAlg.BlockSize = 128

            aesAlg.Key = Key
            aesAlg.IV = IV
            aesAlg.Mode = CipherMode.CBC
            aesAlg.Padding = PaddingMode.None

            ' Create a encryptor to perform the stream transform.
            Dim encryptor As ICryptoTransform = aesAlg.CreateEncryptor(aesAlg.Key, aesAlg.IV)

            ' Create the streams used for encryption.
            Using msEncrypt As New MemoryStream()
                Using csEncrypt As New CryptoStream(msEncrypt, encryptor, CryptoStreamMode.Write)

                    csEncrypt.Write(ListeWindowCMAC.ToArray(), 0, ListeWindowCMAC.Count)
                    csEncrypt.FlushFinalBlock()
                    encrypted = msEncrypt.ToArray()
                    IV = aesAlg.IV.ToArray
                End Using
            End Using
        End Using
        ' Only encrypted(0) is used, and the mask limits the result to 0 to 15.
        Return (encrypted(0) Xor Data(0)) And &HF
    End Function
    ''' <summary>
    ''' Central entry point for telegrams and manual additions. value is the device ID text, RSSI a
    ''' positive magnitude shown negated, and SensorWert the payload as comma-separated decimal
    ''' fields. Typ is the device category: 0 to 8 for plain types, 10 for secure teach-in, 11 for
    ''' secure data. A row whose ID column contains value is refreshed and decoded by its type text;
    ''' if none matches and Typ is not negative, a new row joins the available group.
    ''' </summary>
    Public Sub UpdateEnOList(ByVal value As String, ByVal RSSI As Integer, ByVal Typ As Integer, ByVal SensorWert As String)
        'verfügbar -> Anzeige nur der verwendeten RPS Schalter
        Dim set_connection As Integer = 0
        ' These static locals keep the first teach-in part, payload and sender ID, across calls
        ' until the continuation part arrives.
        Static TeachInDaten As String = ""
        Static TeachInID As String
        Dim secure_temp As Eno_Secure
        For Each Item As Object In ListView1.Items
            ' Matching uses Contains on the "ID: ..." text, so value is found as a substring of
            ' the ID column.
            If Item.SubItems.Item(1).Text.Contains(value) Then
                set_connection = 1
                ListView1.BeginUpdate()
                ' An RSSI of 67 is shown as "-67 dBm"; the detail panel later parses this text
                ' back.
                Item.SubItems(2).Text = (-RSSI).ToString & " " & "dBm"
                ' An empty payload only refreshes the signal column. A non-empty one flashes the
                ' type icon and decodes the value.
                If SensorWert <> "" Then
                    If Item.SubItems(4).Text = "Schalter" Or Item.SubItems(4).Text = "Switch" Then
                        ' The active icon is shown now, and Timer2_Tick puts back image Index
                        ' after 250 ms, so each telegram makes the row's icon blink.
                        Item.ImageIndex = 1
                        Dim Eno_timeout_ As New Eno_Timeout
                        Eno_timeout_.Index = 0
                        Eno_timeout_.Time = Date.Now.AddMilliseconds(250)
                        Eno_timeout_.Key = Item
                        ' Entries accumulate, one per telegram; several can point to the same row,
                        ' and each is restored in turn once it expires.
                        Me.Timeoutliste.Add(Eno_timeout_)
                        Timer2.Start()
                        ' The high nibble of field 0 picks the button: 1 is A1, 3 is A0, 5 is B1,
                        ' 7 is B0, and anything else is not pressed. For example, field 48 (0x30)
                        ' gives 3 and shows A0.
                        Select Case ((CLng(SensorWert.Split(",")(0))) And &HF0) >> 4
                            Case 1
                                Item.SubItems(5).Text = Me.MainForm.TasterA1
                            Case 3
                                Item.SubItems(5).Text = Me.MainForm.TasterA0
                            Case 5
                                Item.SubItems(5).Text = Me.MainForm.TasterB1
                            Case 7
                                Item.SubItems(5).Text = Me.MainForm.TasterB0
                            Case Else
                                Item.SubItems(5).Text = Me.MainForm.Nichtbetätigt
                        End Select

                    ElseIf Item.SubItems(4).Text = "Sicherer Schalter" Or Item.SubItems(4).Text = "Secure switch" Then
                        Item.ImageIndex = 7
                        Dim Eno_timeout_ As New Eno_Timeout
                        Eno_timeout_.Index = 6
                        Eno_timeout_.Time = Date.Now.AddMilliseconds(250)
                        Eno_timeout_.Key = Item
                        Me.Timeoutliste.Add(Eno_timeout_)
                        Timer2.Start()
                        ' If several secure records share the ID, the last one wins, because the
                        ' loop does not stop at the first match.
                        Dim Found As Integer = 0
                        For Each secure_Item As Eno_Secure In SecureListe
                            If secure_Item.ID = value Then
                                secure_temp = secure_Item
                                Found = 1
                            End If
                        Next
                        If Found = 1 Then
                            ' Case Lernschlüssel
                            If Typ = 10 Then
                                ' A teach-in from an already known device only resynchronises the
                                ' counter from fields 2 and 3, and the key is kept; for example
                                ' "36,0,1,44" gives 300. Field 0 is compared numerically with 36
                                ' or 37 through implicit conversion.
                                If HasFields(SensorWert, 4) AndAlso (SensorWert.Split(",")(0) = 36 Or SensorWert.Split(",")(0) = 37) Then
                                    For Each secure_Item As Eno_Secure In SecureListe
                                        If secure_Item.ID = value Then
                                            secure_Item.RLC = SensorWert.Split(",")(2) * 256 + SensorWert.Split(",")(3)
                                        End If
                                    Next
                                End If
                            ElseIf Typ = 11 Then
                                ' Do not usse SensorWert.split(",")(0) = 64
                                '           encrypted Message auseinandernehmen
                                ' Windowlist(RLC) erstellen für +7

                                If HasFields(SensorWert, 5) AndAlso CheckWindowCMAC(secure_temp, SensorWert) Then
                                    ' Decoding happens only after the counter check succeeds.
                                    ' Advancing the counter one past the verified value means the
                                    ' next check starts after it.
                                    Dim bits As Byte = GetData(secure_temp, SensorWert)
                                    secure_temp.RLC += 1
                                    ' Decoded codes 13, 14, 11 and 12 map to A1, A0, B1 and B0;
                                    ' any other value shows not pressed.
                                    Select Case bits
                                        Case 13
                                            Item.SubItems(5).Text = Me.MainForm.TasterA1
                                        Case 14
                                            Item.SubItems(5).Text = Me.MainForm.TasterA0
                                        Case 11
                                            Item.SubItems(5).Text = Me.MainForm.TasterB1
                                        Case 12
                                            Item.SubItems(5).Text = Me.MainForm.TasterB0
                                        Case Else
                                            Item.SubItems(5).Text = Me.MainForm.Nichtbetätigt
                                    End Select
                                End If
                            End If
                        End If


                    ElseIf Item.SubItems(4).Text = "Bewegungsmelder_Typ1" Or Item.SubItems(4).Text = "Motion detector_typ1" Then
                        ' Motion detectors only flash their icon for 500 ms; the payload is not
                        ' decoded into the value column.
                        Item.ImageIndex = 3
                        Dim Eno_timeout_ As New Eno_Timeout
                        Eno_timeout_.Index = 2
                        Eno_timeout_.Time = Date.Now.AddMilliseconds(500)
                        Eno_timeout_.Key = Item
                        Me.Timeoutliste.Add(Eno_timeout_)
                        Timer2.Start()
                    ElseIf Item.SubItems(4).Text = "Bewegungsmelder_Typ2" Or Item.SubItems(4).Text = "Motion detector_typ2" Then
                        Item.ImageIndex = 3
                        Dim Eno_timeout_ As New Eno_Timeout
                        Eno_timeout_.Index = 2
                        Eno_timeout_.Time = Date.Now.AddMilliseconds(500)
                        Eno_timeout_.Key = Item
                        Me.Timeoutliste.Add(Eno_timeout_)
                        Timer2.Start()
                    ElseIf Item.SubItems(4).Text = "Helligkeitssensor_Typ1" Or Item.SubItems(4).Text = "Brightness sensor_typ1" Then
                        Item.ImageIndex = 5
                        Dim Eno_timeout_ As New Eno_Timeout
                        Eno_timeout_.Index = 4
                        Eno_timeout_.Time = Date.Now.AddMilliseconds(500)
                        Eno_timeout_.Key = Item
                        Me.Timeoutliste.Add(Eno_timeout_)
                        Timer2.Start()
                        Dim Brightness As UInteger = 0
                        Dim Percentage As Integer = 0
                        If HasFields(SensorWert, 3) Then
                            ' Bit 0 of field 0 chooses the range. When clear, field 1 maps to 600
                            ' plus 232.94 per step; when set, field 2 maps to 300 plus 116.47 per
                            ' step. Example: field 1 = 100 gives 23894 lux, and 100*100/255 = 39.2
                            ' is stored as 39 in the Integer.
                            If (CLng(SensorWert.Split(",")(0)) And &H1) = 0 Then
                                Dim WertAB As Byte = SensorWert.Split(",")(1)
                                Brightness = (WertAB * 232.94) + 600
                                Percentage = WertAB * 100 / 255
                            Else
                                Dim WertC As Byte = SensorWert.Split(",")(2)
                                Brightness = (WertC * 116.47) + 300
                                Percentage = WertC * 100 / 255
                            End If
                            ' The value column shows lux and percentage together, e.g. "23894 Lux
                            ' - 39 %".
                            Item.SubItems(5).Text = Brightness & " " & "Lux - " & Percentage & " " & "%"
                        End If
                    ElseIf Item.SubItems(4).Text = "Helligkeitssensor_Typ2" Or Item.SubItems(4).Text = "Brightness sensor_typ2" Then
                        Item.ImageIndex = 5
                        Dim Eno_timeout_ As New Eno_Timeout
                        Eno_timeout_.Index = 4
                        Eno_timeout_.Time = Date.Now.AddMilliseconds(500)
                        Eno_timeout_.Key = Item
                        Me.Timeoutliste.Add(Eno_timeout_)
                        Timer2.Start()
                        Dim Brightness As UInteger = 0
                        Dim Percentage As Integer = 0
                        If HasFields(SensorWert, 3) Then
                            If (CLng(SensorWert.Split(",")(0)) And &H1) = 0 Then
                                Dim WertAB As Byte = SensorWert.Split(",")(1)
                                ' Example: field 200 gives 800 lux and 78 %, with the division
                                ' rounded when stored as an Integer.
                                Brightness = WertAB * 4
                                Percentage = WertAB * 100 / 255
                            Else
                                Dim WertC As Byte = SensorWert.Split(",")(2)
                                Brightness = WertC * 4
                                Percentage = WertC * 100 / 255
                            End If
                            Item.SubItems(5).Text = Brightness & " " & "Lux - " & Percentage & " " & "%"
                        End If
                    ElseIf Item.SubItems(4).Text = "Helligkeitssensor_Typ3" Or Item.SubItems(4).Text = "Brightness sensor_typ3" Then
                        Item.ImageIndex = 5
                        Dim Eno_timeout_ As New Eno_Timeout
                        Eno_timeout_.Index = 4
                        Eno_timeout_.Time = Date.Now.AddMilliseconds(500)
                        Eno_timeout_.Key = Item
                        Me.Timeoutliste.Add(Eno_timeout_)
                        Timer2.Start()
                        Dim Brightness As UInteger = 0
                        Dim Percentage As Integer = 0
                        If HasFields(SensorWert, 3) Then
                            ' Uses field 2 at 8 lux per step; for example 125 gives 1000 lux and
                            ' 49 %.
                            Dim WertB As Byte = SensorWert.Split(",")(2)
                            Brightness = WertB * 8
                            Percentage = WertB * 100 / 255
                            Item.SubItems(5).Text = Brightness & " " & "Lux" & " - " & Percentage & " " & "%"
                        End If
                    ElseIf Item.SubItems(4).Text = "Helligkeitssensor_Typ4" Or Item.SubItems(4).Text = "Brightness sensor_typ4" Then
                        Item.ImageIndex = 5
                        Dim Eno_timeout_ As New Eno_Timeout
                        Eno_timeout_.Index = 4
                        Eno_timeout_.Time = Date.Now.AddMilliseconds(500)
                        Eno_timeout_.Key = Item
                        Me.Timeoutliste.Add(Eno_timeout_)
                        Timer2.Start()
                        Dim Brightness As UInteger = 0
                        Dim Percentage As Integer = 0
                        ' Needs six fields. Brightness is fields 1 and 2 as a 16-bit big-endian
                        ' value, and field 3 is shown directly as the percentage. Fields 4 and 5
                        ' give a second value, written to the description column only while it
                        ' still holds the "? Lux" placeholder set when the row was created.
                        ' Example: fields 1 and 44 give 300 lux. The arithmetic converts the
                        ' string fields to numbers implicitly.
                        Dim WertBC() As String = SensorWert.Split(",")
                        If WertBC.Length >= 6 Then
                        Brightness = (WertBC(1) * 256 + WertBC(2))
                        Percentage = WertBC(3)
                        ' Range 100 – 256000 Lux, resolution 100 Lux
                        Dim Lux As Double = (WertBC(4) * 256 + WertBC(5))

                        Item.SubItems(5).Text = Brightness & " " & "Lux" & " - " & Percentage & " " & "%"
                        ' Once the placeholder is replaced, later telegrams no longer overwrite
                        ' the description.
                        If Item.SubItems(3).Text = "? Lux" Then
                            Item.SubItems(3).Text = Lux & " " & "Lux"
                        End If
                        End If
                    ElseIf Item.SubItems(4).Text = "Helligkeitssensor_Typ5" Or Item.SubItems(4).Text = "Brightness sensor_typ5" Then
                        Item.ImageIndex = 5
                        Dim Eno_timeout_ As New Eno_Timeout
                        Eno_timeout_.Index = 4
                        Eno_timeout_.Time = Date.Now.AddMilliseconds(500)
                        Eno_timeout_.Key = Item
                        Me.Timeoutliste.Add(Eno_timeout_)
                        Timer2.Start()
                        Dim Temperatur, Feuchte As Integer
                        Dim Brightness As UInteger = 0
                        Dim Percentage As Integer = 0
                        Dim WertABCD() As String = SensorWert.Split(",")
                        ' Needs nine fields. The readings are bit-packed across bytes and unpacked
                        ' with shifts and masks.
                        If WertABCD.Length >= 9 Then
                        ' Temperature is 10 bits: field 0 plus the top two bits of field 1.
                        ' Example: fields 150 and 64 give 600 + 1 = 601, and (601 - 400) / 10 =
                        ' 20.1 becomes 20 in the Integer.
                        Dim AB As Long = (CLng(WertABCD(0)) << 2 Or CLng(WertABCD(1)) >> 6) And &H3FF
                        ' Humidity is 8 bits: the low six bits of field 1 plus the top two bits of
                        ' field 2, at 0.5 % per step.
                        Dim CD As Long = (CLng(WertABCD(1)) << 2 Or CLng(WertABCD(2)) >> 6) And &HFF
                        Temperatur = (AB - 400) / 10
                        Feuchte = CD * 0.5
                        ' Brightness is 17 bits: field 2 shifted by 11, field 3 shifted by 3, and
                        ' the top three bits of field 4, masked to &H1FFFF.
                        Brightness = ((CLng(WertABCD(2)) << 11 Or CLng(WertABCD(3)) << 3) Or CLng(WertABCD(4)) >> 5) And &H1FFFF
                        ' Shifts bind tighter than And, so BD is bits 3 and 4 of field 4 and IJ is
                        ' bit 4 of field 8.
                        Dim BD As Long = CLng(WertABCD(4)) >> 3 And &H3
                        Dim IJ As Long = CLng(WertABCD(8)) >> 4 And &H1
                        Dim Bewegung As String
                        If BD > 0 Then
                            Bewegung = "Bewegung erkannt "
                        Else
                            Bewegung = ""
                        End If
                        Dim Tuerstatus As String 'IJ = 0 Fensterzustand
                        If IJ = 0 Then
                            Tuerstatus = "Kontakt geöffnet"
                        Else
                            Tuerstatus = "Kontakt geschlossen"
                        End If
                        ' The percentage is brightness divided by 1000, so 45000 lux shows 45.
                        Percentage = Brightness / 1000

                        Dim Lux As Double = (WertABCD(3) * 256 + WertABCD(4))
                        Item.SubItems(5).Text = Bewegung & Brightness & " " & "Lux" & " - " & Percentage & " " & "%" & " " & "Temperatur:" & " " & Temperatur & "°C" & vbCrLf & "Feuchte:" & " " & Feuchte & "%" & " " & Tuerstatus
                        If Item.SubItems(3).Text = "? Lux" Then
                            Item.SubItems(3).Text = Lux & " " & "Lux"
                        End If
                        End If

                    ElseIf Item.SubItems(4).Text = "CO2 Sensor_Typ1" Or Item.SubItems(4).Text = "CO2 sensor_typ1" Then
                        Item.ImageIndex = 9
                        Dim Eno_timeout_ As New Eno_Timeout
                        Eno_timeout_.Index = 8
                        Eno_timeout_.Time = Date.Now.AddMilliseconds(500)
                        Eno_timeout_.Key = Item
                        Me.Timeoutliste.Add(Eno_timeout_)
                        Timer2.Start()
                        Dim Temperatur As Single
                        Dim Feuchte As Single
                        Dim CO2 As UInteger = 0
                        Dim WertACD() As String = SensorWert.Split(",")
                        ' Needs four fields. Temperature is field 1 times 0.2, CO2 is field 2
                        ' times 10 ppm, and humidity is field 3 times 0.5. For example 110, 45 and
                        ' 90 give 22 °C, 450 ppm and 45 %.
                        If WertACD.Length >= 4 Then
                            Dim WertC As Double = WertACD(1) * 2
                            Dim WertD As String = WertACD(3)
                            Temperatur = WertC / 10
                            Feuchte = WertD * 0.5
                            CO2 = WertACD(2) * 10
                            Item.SubItems(5).Text = CO2 & " " & "ppm CO2" & " - " & "Temperatur:" & " " & Temperatur & "°C" & vbCrLf & "Feuchte:" & " " & Feuchte & "%" & " "
                        End If

                    End If
                End If
                ListView1.EndUpdate()
                ' For every matched row, even one with an empty payload, the detail labels are
                ' refreshed from the selected row so the panel follows it live.
                If ListView1.SelectedItems.Count > 0 Then
                    Me.Label6.Text = ListView1.SelectedItems(0).SubItems(2).Text
                    Me.Label8.Text = ListView1.SelectedItems(0).SubItems(5).Text
                    Dim intRssi
                    Try
                        ' "-67 dBm" is parsed by dropping the first character and trimming the
                        ' unit letters, which gives 67. Text that does not parse counts as 99.
                        intRssi = CInt(Me.Label6.Text.Substring(1).TrimEnd(" ", "d", "B", "m"))
                    Catch ex As Exception
                        intRssi = 99
                    End Try
                    ' Above 85 shows coral, above 75 yellow, otherwise green; for example 80 shows
                    ' yellow.
                    If intRssi > 85 Then
                        Me.Label6.BackColor = Color.LightCoral
                    Else
                        If intRssi > 75 Then
                            Me.Label6.BackColor = Color.Yellow
                        Else
                            Me.Label6.BackColor = Color.LightGreen
                        End If

                    End If
                End If
            End If
        Next
        ' Only unknown devices reach this point, and a negative Typ never creates a row.
        If Not set_connection = 1 And Typ >= 0 Then
            Dim newItem As System.Windows.Forms.ListViewItem

            If Typ = 10 Then
                ' Secure teach-in arrives in two telegrams. The first, starting with 36 or 37, is
                ' parked in the static fields and nothing is shown yet.
                If (SensorWert.Split(",")(0) = 36 Or SensorWert.Split(",")(0) = 37) Then
                    TeachInDaten = SensorWert
                    TeachInID = value
                    Exit Sub
                ElseIf SensorWert.Split(",")(0) = 64 AndAlso TeachInID = value Then
                    ' A continuation from the same ID that starts with 64 has its leading field
                    ' removed and the rest appended to the parked first part. Any other type 10
                    ' telegram is ignored.
                    SensorWert = TeachInDaten & SensorWert.Remove(0, SensorWert.Split(",")(0).Length + 1)
                Else
                    Exit Sub
                End If
                If Not HasFields(SensorWert, 4) Then Exit Sub

                ' set_connection is reused here as the found flag. Known secure devices only take
                ' their counter from fields 2 and 3.
                set_connection = 0
                For Each secure_Item As Eno_Secure In SecureListe
                    If secure_Item.ID = value Then
                        set_connection = 1
                        secure_Item.RLC = SensorWert.Split(",")(2) * 256 + SensorWert.Split(",")(3)
                    End If
                Next
                If set_connection = 0 Then
                    ' A new secure device needs all 20 fields: fields 4 to 19 become the
                    ' 32-hex-digit key, and fields 2 and 3 become the counter. CalcK1K2 must run
                    ' before the CMAC checks use the record.
                    If Not HasFields(SensorWert, 20) Then Exit Sub
                    Dim secure_Item As New Eno_Secure
                    secure_Item.ID = value
                    secure_Item.Key = ""
                    For i As Integer = 4 To 19
                        ' Each decimal field becomes two hex digits; for example "5" gives "05".
                        secure_Item.Key += Hex(SensorWert.Split(",")(i)).PadLeft(2, "0")
                    Next
                    secure_Item.RLC = SensorWert.Split(",")(2) * 256 + SensorWert.Split(",")(3)
                    CalcK1K2(secure_Item)
                    SecureListe.Add(secure_Item)
                End If
            End If
            ListView1.BeginUpdate()
            ' A new row takes the ID as its name, joins the available group and carries the
            ' sub-items in the fixed order.
            newItem = ListView1.Items.Add(value)

            For Each oItem As Object In ListView1.Groups
                If oItem.Name = Me.MainForm.Verfügbar Then
                    newItem.Group = oItem
                End If
            Next
            newItem.SubItems.Add("ID: " & value)
            newItem.SubItems.Add((-RSSI).ToString & " " & "dBm")
            newItem.SubItems.Add(Me.MainForm.Beschreibung)
            ' Typ picks the icon, the localized type text and, for sensors, a range hint in the
            ' description column. The Typ 6 placeholder "? Lux" is what the typ4 decoder later
            ' replaces.
            Select Case Typ
                Case 0
                    newItem.ImageIndex = 0 '1
                    newItem.SubItems.Add(Me.MainForm.Schalter)
                Case 1
                    newItem.ImageIndex = 2 '3
                    newItem.SubItems.Add(Me.MainForm.Bewegungsmelder_Typ1)
                Case 2
                    newItem.ImageIndex = 2 '3
                    newItem.SubItems.Add(Me.MainForm.Bewegungsmelder_Typ2)
                Case 3
                    newItem.ImageIndex = 4 '5
                    newItem.SubItems.Add(Me.MainForm.Helligkeitssensor_Typ1)
                    newItem.SubItems(3).Text = "30000 " & "Lux"
                Case 4
                    newItem.ImageIndex = 4 '5
                    newItem.SubItems.Add(Me.MainForm.Helligkeitssensor_Typ2)
                    newItem.SubItems(3).Text = "1000 " & "Lux"
                Case 5
                    newItem.ImageIndex = 4 '5
                    newItem.SubItems.Add(Me.MainForm.Helligkeitssensor_Typ3)
                    newItem.SubItems(3).Text = "2000 " & "Lux"
                Case 6
                    newItem.ImageIndex = 4 '5
                    newItem.SubItems.Add(Me.MainForm.Helligkeitssensor_Typ4)
                    newItem.SubItems(3).Text = "? " & "Lux"
                Case 7
                    newItem.ImageIndex = 4 '5
                    newItem.SubItems.Add(Me.MainForm.Helligkeitssensor_Typ5)
                    newItem.SubItems(3).Text = "100K" & " " & "Lux"
                Case 8
                    newItem.ImageIndex = 8 '9
                    newItem.SubItems.Add(Me.MainForm.CO2sensor_Typ1)
                    newItem.SubItems(3).Text = "0-2550ppm CO2"
                Case 10
                    newItem.ImageIndex = 6 '7
                    ' The secure type is stored as the German literal, which the secure branch
                    ' above accepts.
                    newItem.SubItems.Add("Sicherer Schalter")
                    newItem.SubItems(3).Text = "Sicherer Schalter"
            End Select
            ' The value column shows "-" until the first decoded telegram.
            newItem.SubItems.Add("-")
            ListView1.Sort()
            ListView1.EndUpdate()
        End If
    End Sub
    ''' <summary>
    ''' A single click on a projected row tells MainForm which device to select, keyed as "RPS_"
    ''' plus the ID without "ID: ", e.g. "RPS_0012ABCD". Timer1_Tick calls this, not the mouse event
    ''' directly.
    ''' </summary>
    Private Sub ListView1_MouseClick()
        If ListView1.SelectedItems.Count > 0 Then
            If ListView1.SelectedItems(0).Group.Name = Me.MainForm.Projektiert Then
                Me.MainForm.EnOListSelect("RPS_" & ListView1.SelectedItems(0).SubItems(1).Text.Remove(0, 4))
            End If
        End If
    End Sub
    ''' <summary>
    ''' A double click moves a row between groups. From available, it becomes projected and a record
    ''' is added to Switch. From projected, after confirmation, it returns to available, its docked
    ''' windows close, and its record and every connection referring to it are removed.
    ''' </summary>
    Private Sub ListView1_MouseDoubleClick()
        If ListView1.SelectedItems.Count > 0 Then


            If ListView1.SelectedItems(0).Group.Name = Me.MainForm.Verfügbar Then
                For Each oItem As Object In ListView1.Groups
                    If oItem.Name = Me.MainForm.Projektiert Then
                        ListView1.SelectedItems(0).Group = oItem
                    End If
                Next
                Dim newEnOSwitch As New EnO_Switch_Daten_C
                newEnOSwitch.Description = ListView1.SelectedItems(0).SubItems(3).Text
                newEnOSwitch.Name = ListView1.SelectedItems(0).Text
                ' The ID text without "ID: " is parsed as hex through the "&H" prefix; for example
                ' "0012ABCD" becomes 1223629.
                newEnOSwitch.ID = CUInt("&H" & ListView1.SelectedItems(0).SubItems.Item(1).Text.Remove(0, 4))
                newEnOSwitch.Key = "RPS_" & ListView1.SelectedItems(0).SubItems.Item(1).Text.Remove(0, 4)
                newEnOSwitch.Type = ListView1.SelectedItems(0).SubItems.Item(4).Text
                Me.Switch.Add(newEnOSwitch)
            Else
                ' The record has to be found here, because its Name and Key are used below.
                Dim selSwitch As EnO_Switch_Daten_C = Me.Switch.Find(Function(skey As EnO_Switch_Daten_C) (skey.ID = CUInt("&H" & ListView1.SelectedItems(0).SubItems.Item(1).Text.Remove(0, 4))))

                If (MessageBox.Show(Me.MainForm.Wirklichentfernen, selSwitch.Name, MessageBoxButtons.OKCancel) = System.Windows.Forms.DialogResult.OK) Then
                    For Each oItem As Object In ListView1.Groups
                        If oItem.Name = Me.MainForm.Verfügbar Then
                            ListView1.SelectedItems(0).Group = oItem
                        End If
                    Next
                    ' Docked windows opened under the device's "RPS_" key are closed before its
                    ' connections and record go.
                    MainForm.CloseMultipleDockContent(selSwitch.Key)
                    Dim itemFound As Boolean = False
                    Dim itemEnOFound As EnO_Switch_Daten_C
                    Dim itemConnFound As Connection
                    ' Removing inside the For Each would break the enumeration. So each pass notes
                    ' one connection whose key contains the ID, removes it after the loops, and
                    ' starts over until a pass finds none.
                    Do
                        itemFound = False
                        For Each switchListItem As EnO_Switch_Daten_C In MainApp.MainProjekt.EnOcean.Switch
                            For Each connectionItem As Connection In switchListItem.Connections
                                If connectionItem.Key.Contains(ListView1.SelectedItems(0).SubItems.Item(1).Text.Remove(0, 4)) Then
                                    itemEnOFound = switchListItem
                                    itemConnFound = connectionItem
                                    itemFound = True
                                    Exit For
                                End If
                            Next
                        Next
                        If itemFound Then itemEnOFound.Connections.Remove(itemConnFound)
                    Loop Until Not itemFound
                    Me.Switch.Remove(selSwitch)
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Drops every row in the available group; projected rows and the Switch records stay.
    ''' </summary>
    Private Sub ToolStripButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton2.Click

        For Each Item As Object In ListView1.Items
            If Item.Group.Name = Me.MainForm.Verfügbar Then
                Item.Remove()
            End If
        Next

    End Sub


    ''' <summary>
    ''' A first press starts Timer1, and a second press while the window is open marks a double
    ''' click. Timer1_Tick makes the decision, so either click handler runs only after the
    ''' double-click time has passed.
    ''' </summary>
    Private Sub ListView1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ListView1.MouseDown
        If isFirstClick Then
            isFirstClick = False
            Timer1.Start()
        Else
            If milliseconds < SystemInformation.DoubleClickTime Then
                isDoubleClick = True
            End If
        End If
    End Sub
    ''' <summary>
    ''' Adds 100 per tick. Once the total reaches the system double-click time, the timer stops,
    ''' exactly one click handler runs, and the state resets for the next press.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        milliseconds += 100
        If milliseconds >= SystemInformation.DoubleClickTime Then
            Timer1.Stop()
            If (isDoubleClick) Then
                Console.WriteLine(SystemInformation.DoubleClickTime)
                Console.WriteLine("Perform double click action")
                ListView1_MouseDoubleClick()
            Else
                Console.WriteLine("Perform single click action")
                ListView1_MouseClick()
            End If
            isFirstClick = True
            isDoubleClick = False
            milliseconds = 0
        End If
    End Sub


    ''' <summary>
    ''' Copies the selected row into the detail panel: the ID without its prefix, the editable name
    ''' and description, the signal and the value. Filling TextBox2 and TextBox4 raises their
    ''' TextChanged handlers, which write the text back to the row.
    ''' </summary>
    Private Sub ListView1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListView1.SelectedIndexChanged
        If ListView1.SelectedItems.Count > 0 Then
            Me.Label5.Text = ListView1.SelectedItems(0).SubItems(1).Text.Remove(0, 4)
            Me.TextBox2.Text = ListView1.SelectedItems(0).Text
            Me.Label6.Text = ListView1.SelectedItems(0).SubItems(2).Text
            Me.Label8.Text = ListView1.SelectedItems(0).SubItems(5).Text
            Dim intRssi
            Try
                ' Same signal parsing and thresholds as in UpdateEnOList, except that the middle
                ' band uses LightYellow.
                intRssi = CInt(Me.Label6.Text.Substring(1).TrimEnd(" ", "d", "B", "m"))
            Catch ex As Exception
                intRssi = 99
            End Try
            If intRssi > 85 Then
                Me.Label6.BackColor = Color.LightCoral
            Else
                If intRssi > 75 Then
                    Me.Label6.BackColor = Color.LightYellow
                Else
                    Me.Label6.BackColor = Color.LightGreen
                End If

            End If
            Me.TextBox4.Text = ListView1.SelectedItems(0).SubItems(3).Text
            If ListView1.SelectedItems(0).SubItems(3).Text = "" Then
                MsgBox("leer")
            End If
        Else
            ' With no selection, the ID, name, signal and description fields are cleared.
            Me.Label5.Text = ""
            Me.TextBox2.Text = ""
            Me.Label6.Text = ""
            Me.TextBox4.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' Renames the selected row. A name already used by a different projected record shows the
    ''' warning and is not applied. Otherwise the row, the matching record if there is one, and
    ''' MainForm are all updated.
    ''' </summary>
    Private Sub TextBox2_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox2.TextChanged
        Dim ItemFound As Integer = 0
        If ListView1.SelectedItems.Count > 0 Then
            For Each Item As EnO_Switch_Daten_C In Me.Switch
                ' Hex(Item.ID) padded to eight digits matches the ID text format of the rows, so
                ' the device's own record is not counted as a duplicate.
                If Item.Name = Me.TextBox2.Text And Hex(Item.ID).PadLeft(8, "0") <> Me.Label5.Text Then
                    ItemFound = 1
                End If
            Next
            If ItemFound = 1 Then
                Me.Label9.Visible = True
                Me.TextBox2.BackColor = Color.LightCoral
            Else
                Me.Label9.Visible = False
                Me.TextBox2.BackColor = Color.White
                ' Only projected rows have a record; for available rows, only the list text
                ' changes.
                ListView1.SelectedItems(0).Text() = TextBox2.Text
                Dim selSwitchID As UInteger = CUInt("&H" & ListView1.SelectedItems(0).SubItems.Item(1).Text.Remove(0, 4))
                Dim selEnO As EnO_Switch_Daten_C = Me.Switch.Find(Function(skey As EnO_Switch_Daten_C) (skey.ID = selSwitchID))
                If Not IsNothing(selEnO) Then
                    selEnO.Name = TextBox2.Text
                End If
                MainForm.SwitchNameChanged("RPS_" & ListView1.SelectedItems(0).SubItems(1).Text.Remove(0, 4))
            End If
        End If
    End Sub

    ''' <summary>
    ''' Keeps the description column and the record's Description in step with TextBox4; rows
    ''' without a record change only on screen.
    ''' </summary>
    Private Sub TextBox4_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox4.TextChanged
        If ListView1.SelectedItems.Count > 0 Then
            ListView1.SelectedItems(0).SubItems(3).Text = TextBox4.Text
            Dim selEnO As EnO_Switch_Daten_C = Me.Switch.Find(Function(skey As EnO_Switch_Daten_C) (skey.ID = CUInt("&H" & ListView1.SelectedItems(0).SubItems.Item(1).Text.Remove(0, 4))))
            If Not IsNothing(selEnO) Then
                selEnO.Description = TextBox4.Text
            End If

        End If
    End Sub

    ''' <summary>
    ''' The combo entries must stay in this order, because the filter handler maps index 0 to all
    ''' types and 1 to 9 to the types in this sequence.
    ''' </summary>
    Private Sub EnOExpl_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ToolStripComboBox1.Items.Add(Me.MainForm.Alle)
        ToolStripComboBox1.Items.Add(Me.MainForm.SchalterRPS)
        ToolStripComboBox1.Items.Add(Me.MainForm.BewegungsmelderA50701)
        ToolStripComboBox1.Items.Add(Me.MainForm.BewegungsmelderA50702A50703)
        ToolStripComboBox1.Items.Add(Me.MainForm.HelligkeitssensorA50601)
        ToolStripComboBox1.Items.Add(Me.MainForm.HelligkeitssensorA50602)
        ToolStripComboBox1.Items.Add(Me.MainForm.HelligkeitssensorA50801)
        ToolStripComboBox1.Items.Add(Me.MainForm.HelligkeitssensorD10601)
        ToolStripComboBox1.Items.Add(Me.MainForm.HelligkeitssensorD21441)
        ToolStripComboBox1.Items.Add(Me.MainForm.CO2sensorA50904)
        ' Setting the index raises ToolStripComboBox1_SelectedIndexChanged, which fills the list
        ' before the groups exist. The Clear below discards that fill and rebuilds the rows with
        ' groups.
        ToolStripComboBox1.SelectedIndex = 0
        ' Each group uses the localized text as both key and header, and the handlers find groups
        ' by comparing Name with these strings.
        ListView1.Groups.Add(Me.MainForm.Projektiert, Me.MainForm.Projektiert)
        ListView1.Groups.Add(Me.MainForm.Verfügbar, Me.MainForm.Verfügbar)
        ToolStripButton1.Text = Me.MainForm.Hinzufügen
        ToolStripButton2.Text = Me.MainForm.VerfügbareLöschen
        ToolStripLabel1.Text = Me.MainForm.Eigenschaften
        Label4.Text = Me.MainForm.Signalstärke
        Label3.Text = Me.MainForm.Beschreibung
        Label7.Text = Me.MainForm.Wert
        Label9.Text = Me.MainForm.schonvergeben
        Label9.Visible = False
        ListView1.BeginUpdate()
        ListView1.Items.Clear()
        ' Every record becomes a projected row with an empty signal column. The type text, in its
        ' German or English spelling, picks the icon and the localized type.
        For Each valueEnO As EnO_Switch_Daten_C In Me.Switch
            Dim newItem As System.Windows.Forms.ListViewItem = ListView1.Items.Add(valueEnO.Name)
            For Each oItem As Object In ListView1.Groups
                If oItem.Name = Me.MainForm.Projektiert Then
                    newItem.Group = oItem
                End If
            Next
            newItem.SubItems.Add("ID: " & Hex(valueEnO.ID).PadLeft(8, "0"))
            newItem.SubItems.Add("")
            newItem.SubItems.Add(valueEnO.Description)
            If valueEnO.Type = "Schalter" Or valueEnO.Type = "Switch" Then
                newItem.ImageIndex = 0 '1
                newItem.SubItems.Add(Me.MainForm.Schalter)
            ElseIf valueEnO.Type = "Bewegungsmelder_Typ1" Or valueEnO.Type = "Motion detector_typ1" Then
                newItem.ImageIndex = 2 '3
                newItem.SubItems.Add(Me.MainForm.Bewegungsmelder_Typ1)
            ElseIf valueEnO.Type = "Bewegungsmelder_Typ2" Or valueEnO.Type = "Motion detector_typ2" Then
                newItem.ImageIndex = 2 '3
                newItem.SubItems.Add(Me.MainForm.Bewegungsmelder_Typ2)
            ElseIf valueEnO.Type = "Helligkeitssensor_Typ1" Or valueEnO.Type = "Brightness sensor_typ1" Then
                newItem.ImageIndex = 4 '5
                newItem.SubItems.Add(Me.MainForm.Helligkeitssensor_Typ1)
            ElseIf valueEnO.Type = "Helligkeitssensor_Typ2" Or valueEnO.Type = "Brightness sensor_typ2" Then
                newItem.ImageIndex = 4 '5
                newItem.SubItems.Add(Me.MainForm.Helligkeitssensor_Typ2)
            ElseIf valueEnO.Type = "Helligkeitssensor_Typ3" Or valueEnO.Type = "Brightness sensor_typ3" Then
                newItem.ImageIndex = 4 '5
                newItem.SubItems.Add(Me.MainForm.Helligkeitssensor_Typ3)
            ElseIf valueEnO.Type = "Helligkeitssensor_Typ4" Or valueEnO.Type = "Brightness sensor_typ4" Then
                newItem.ImageIndex = 4 '5
                newItem.SubItems.Add(Me.MainForm.Helligkeitssensor_Typ4)
            ElseIf valueEnO.Type = "Helligkeitssensor_Typ5" Or valueEnO.Type = "Brightness sensor_typ5" Then
                newItem.ImageIndex = 4 '5
                newItem.SubItems.Add(Me.MainForm.Helligkeitssensor_Typ5)
            ElseIf valueEnO.Type = "CO2 Sensor_Typ1" Or valueEnO.Type = "CO2 sensor_typ1" Then
                newItem.ImageIndex = 8 '9
                newItem.SubItems.Add(Me.MainForm.CO2sensor_Typ1)
            End If
            newItem.SubItems.Add("-")
        Next
        ListView1.Sort()
        ListView1.EndUpdate()
    End Sub
    ''' <summary>
    ''' Replaces Switch with the given list by reference and rebuilds all rows the same way the Load
    ''' handler does. It ignores the current filter, and rows in the available group are lost.
    ''' </summary>
    Public Sub LoadEno(ByVal new_switch As List(Of EnO_Switch_Daten_C))
        Me.Switch = new_switch
        ListView1.BeginUpdate()
        ListView1.Items.Clear()
        For Each valueEnO As EnO_Switch_Daten_C In Me.Switch
            Dim newItem As System.Windows.Forms.ListViewItem = ListView1.Items.Add(valueEnO.Name)
            For Each oItem As Object In ListView1.Groups
                If oItem.Name = Me.MainForm.Projektiert Then
                    newItem.Group = oItem
                End If
            Next
            newItem.SubItems.Add("ID: " & Hex(valueEnO.ID).PadLeft(8, "0"))
            newItem.SubItems.Add("")
            newItem.SubItems.Add(valueEnO.Description)
            If valueEnO.Type = "Schalter" Or valueEnO.Type = "Switch" Then
                newItem.ImageIndex = 0 '1
                newItem.SubItems.Add(Me.MainForm.Schalter)
            ElseIf valueEnO.Type = "Bewegungsmelder_Typ1" Or valueEnO.Type = "Motion detector_typ1" Then
                newItem.ImageIndex = 2 '3
                newItem.SubItems.Add(Me.MainForm.Bewegungsmelder_Typ1)
            ElseIf valueEnO.Type = "Bewegungsmelder_Typ2" Or valueEnO.Type = "Motion detector_typ2" Then
                newItem.ImageIndex = 2 '3
                newItem.SubItems.Add(Me.MainForm.Bewegungsmelder_Typ2)
            ElseIf valueEnO.Type = "Helligkeitssensor_Typ1" Or valueEnO.Type = "Brightness sensor_typ1" Then
                newItem.ImageIndex = 4 '5
                newItem.SubItems.Add(Me.MainForm.Helligkeitssensor_Typ1)
            ElseIf valueEnO.Type = "Helligkeitssensor_Typ2" Or valueEnO.Type = "Brightness sensor_typ2" Then
                newItem.ImageIndex = 4 '5
                newItem.SubItems.Add(Me.MainForm.Helligkeitssensor_Typ2)
            ElseIf valueEnO.Type = "Helligkeitssensor_Typ3" Or valueEnO.Type = "Brightness sensor_typ3" Then
                newItem.ImageIndex = 4 '5
                newItem.SubItems.Add(Me.MainForm.Helligkeitssensor_Typ3)
            ElseIf valueEnO.Type = "Helligkeitssensor_Typ4" Or valueEnO.Type = "Brightness sensor_typ4" Then
                newItem.ImageIndex = 4 '5
                newItem.SubItems.Add(Me.MainForm.Helligkeitssensor_Typ4)
            ElseIf valueEnO.Type = "Helligkeitssensor_Typ5" Or valueEnO.Type = "Brightness sensor_typ5" Then
                newItem.ImageIndex = 4 '5
                newItem.SubItems.Add(Me.MainForm.Helligkeitssensor_Typ5)
            ElseIf valueEnO.Type = "CO2 Sensor_Typ1" Or valueEnO.Type = "CO2 sensor_typ1" Then
                newItem.ImageIndex = 8 '9
                newItem.SubItems.Add(Me.MainForm.CO2sensor_Typ1)
            End If
            newItem.SubItems.Add("-")
        Next
        ListView1.Sort()
        ListView1.EndUpdate()
    End Sub

    ''' <summary>
    ''' Manual add. The entered ID is upper-cased and left-padded with zeros to eight digits, so
    ''' "abcd" becomes "0000ABCD", and the chosen type maps to the Typ code UpdateEnOList expects. A
    ''' fixed signal of 50 shows as "-50 dBm". If the ID is already listed, no row is added and the
    ''' existing row is refreshed instead.
    ''' </summary>
    Private Sub ToolStripButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton1.Click
        Dim addeno As New AddEno(Me.MainForm, 0)
        Dim Selected_item As String
        Dim RSSI As Integer = 50
        Dim SelectedText As String

        If addeno.ShowDialog(Me) = DialogResult.OK Then
            SelectedText = addeno.ComboBox1.SelectedItem
            Selected_item = addeno.TextBox1.Text
            Selected_item = Selected_item.ToUpper
            Selected_item = Selected_item.PadLeft(8, "0")
            Select Case SelectedText
                Case Me.MainForm.SchalterRPS ' F6-02-01 (Light and Blind Control - Application Style 2)
                    UpdateEnOList(Selected_item, RSSI, 0, "")
                Case Me.MainForm.BewegungsmelderA50701 ' A5-07-01 With No Motion 
                    UpdateEnOList(Selected_item, RSSI, 1, "")
                Case Me.MainForm.BewegungsmelderA50702A50703 ' A5-07-02 With No Motion A5-07-03 With No Motion
                    UpdateEnOList(Selected_item, RSSI, 2, "")
                Case Me.MainForm.HelligkeitssensorA50601 ' A5-06-01 Range 300 – 60000 Lux (EEP 08)
                    UpdateEnOList(Selected_item, RSSI, 3, "0")
                Case Me.MainForm.HelligkeitssensorA50602 ' A5-06-02 Range 300 – 1000 Lux
                    UpdateEnOList(Selected_item, RSSI, 4, "0")
                Case Me.MainForm.HelligkeitssensorA50801 ' A5-08-01 Range 0 – 1020 Lux 
                    UpdateEnOList(Selected_item, RSSI, 5, "0")
                Case Me.MainForm.HelligkeitssensorD10601 ' D1-06-01 Range 100 – 256000 Lux, resolution 100 Lux (can be configured through D1-06-01
                    UpdateEnOList(Selected_item, RSSI, 6, "0")
                Case Me.MainForm.HelligkeitssensorD21441 ' D2-14-41 Common Light Sensor (EEP after definition recalculation)
                    UpdateEnOList(Selected_item, RSSI, 7, "0")
                Case Me.MainForm.CO2sensorA50904 ' A5-09-04 CO2 Sensor, Temperature and Humidity Sensor
                    UpdateEnOList(Selected_item, RSSI, 8, "0")
            End Select
        End If
        addeno.Dispose()
    End Sub
    ''' <summary>
    ''' Restores at most one expired icon per tick. Exit For is needed because removing from
    ''' Timeoutliste invalidates the enumeration; other expired entries wait for later ticks. The
    ''' timer stops when the list is empty, and UpdateEnOList starts it again.
    ''' </summary>
    Private Sub Timer2_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer2.Tick
        For Each Eno_Timer As Eno_Timeout In Me.Timeoutliste
            If Eno_Timer.Time < Date.Now Then
                Try
                    ' The row may have been removed in the meantime; errors while setting its
                    ' image are ignored.
                    If Eno_Timer.Key IsNot Nothing Then
                        Eno_Timer.Key.ImageIndex = Eno_Timer.Index
                    End If
                Catch ex As Exception

                End Try
                Me.Timeoutliste.Remove(Eno_Timer)
                Exit For

            End If
        Next
        If Me.Timeoutliste.Count = 0 Then Me.Timer2.Stop()
    End Sub

    ''' <summary>
    ''' Rebuilds the list from Switch, showing only records whose type belongs to the selected entry
    ''' (index 0 shows all), all in the projected group; available rows are dropped.
    ''' </summary>
    Private Sub ToolStripComboBox1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripComboBox1.SelectedIndexChanged
        ListView1.BeginUpdate()
        ListView1.Items.Clear()
        For Each valueEnO As EnO_Switch_Daten_C In Me.Switch
            Dim anzeigen As Boolean = False
            ' Each check pairs one type's two spellings with its combo index from the Load
            ' handler. Adding a type therefore needs an entry there, a check here and a branch
            ' below.
            If (valueEnO.Type = "Schalter" Or valueEnO.Type = "Switch") And (ToolStripComboBox1.SelectedIndex = 0 Or ToolStripComboBox1.SelectedIndex = 1) Then
                anzeigen = True
            End If
            If (valueEnO.Type = "Bewegungsmelder_Typ1" Or valueEnO.Type = "Motion detector_typ1") And (ToolStripComboBox1.SelectedIndex = 0 Or ToolStripComboBox1.SelectedIndex = 2) Then
                anzeigen = True
            End If
            If (valueEnO.Type = "Bewegungsmelder_Typ2" Or valueEnO.Type = "Motion detector_typ2") And (ToolStripComboBox1.SelectedIndex = 0 Or ToolStripComboBox1.SelectedIndex = 3) Then
                anzeigen = True
            End If
            If (valueEnO.Type = "Helligkeitssensor_Typ1" Or valueEnO.Type = "Brightness sensor_typ1") And (ToolStripComboBox1.SelectedIndex = 0 Or ToolStripComboBox1.SelectedIndex = 4) Then
                anzeigen = True
            End If
            If (valueEnO.Type = "Helligkeitssensor_Typ2" Or valueEnO.Type = "Brightness sensor_typ2") And (ToolStripComboBox1.SelectedIndex = 0 Or ToolStripComboBox1.SelectedIndex = 5) Then
                anzeigen = True
            End If
            If (valueEnO.Type = "Helligkeitssensor_Typ3" Or valueEnO.Type = "Brightness sensor_typ3") And (ToolStripComboBox1.SelectedIndex = 0 Or ToolStripComboBox1.SelectedIndex = 6) Then
                anzeigen = True
            End If
            If (valueEnO.Type = "Helligkeitssensor_Typ4" Or valueEnO.Type = "Brightness sensor_typ4") And (ToolStripComboBox1.SelectedIndex = 0 Or ToolStripComboBox1.SelectedIndex = 7) Then
                anzeigen = True
            End If
            If (valueEnO.Type = "Helligkeitssensor_Typ5" Or valueEnO.Type = "Brightness sensor_typ5") And (ToolStripComboBox1.SelectedIndex = 0 Or ToolStripComboBox1.SelectedIndex = 8) Then
                anzeigen = True
            End If
            If (valueEnO.Type = "CO2 Sensor_Typ1" Or valueEnO.Type = "CO2 sensor_typ1") And (ToolStripComboBox1.SelectedIndex = 0 Or ToolStripComboBox1.SelectedIndex = 9) Then
                anzeigen = True
            End If

            ' Rows are built the same way as in the Load handler and LoadEno.
            If anzeigen Then
                Dim newItem As System.Windows.Forms.ListViewItem = ListView1.Items.Add(valueEnO.Name)
                For Each oItem As Object In ListView1.Groups
                    If oItem.Name = Me.MainForm.Projektiert Then
                        newItem.Group = oItem
                    End If
                Next
                newItem.SubItems.Add("ID: " & Hex(valueEnO.ID).PadLeft(8, "0"))
                newItem.SubItems.Add("")
                newItem.SubItems.Add(valueEnO.Description)
                If valueEnO.Type = "Schalter" Or valueEnO.Type = "Switch" Then
                    newItem.ImageIndex = 0 '1
                    newItem.SubItems.Add(Me.MainForm.Schalter)
                ElseIf valueEnO.Type = "Bewegungsmelder_Typ1" Or valueEnO.Type = "Motion detector_typ1" Then
                    newItem.ImageIndex = 2 '3
                    newItem.SubItems.Add(Me.MainForm.Bewegungsmelder_Typ1)
                ElseIf valueEnO.Type = "Bewegungsmelder_Typ2" Or valueEnO.Type = "Motion detector_typ2" Then
                    newItem.ImageIndex = 2 '3
                    newItem.SubItems.Add(Me.MainForm.Bewegungsmelder_Typ2)
                ElseIf valueEnO.Type = "Helligkeitssensor_Typ1" Or valueEnO.Type = "Brightness sensor_typ1" Then
                    newItem.ImageIndex = 4 '5
                    newItem.SubItems.Add(Me.MainForm.Helligkeitssensor_Typ1)
                ElseIf valueEnO.Type = "Helligkeitssensor_Typ2" Or valueEnO.Type = "Brightness sensor_typ2" Then
                    newItem.ImageIndex = 4 '5
                    newItem.SubItems.Add(Me.MainForm.Helligkeitssensor_Typ2)
                ElseIf valueEnO.Type = "Helligkeitssensor_Typ3" Or valueEnO.Type = "Brightness sensor_typ3" Then
                    newItem.ImageIndex = 4 '5
                    newItem.SubItems.Add(Me.MainForm.Helligkeitssensor_Typ3)
                ElseIf valueEnO.Type = "Helligkeitssensor_Typ4" Or valueEnO.Type = "Brightness sensor_typ4" Then
                    newItem.ImageIndex = 4 '5
                    newItem.SubItems.Add(Me.MainForm.Helligkeitssensor_Typ4)
                ElseIf valueEnO.Type = "Helligkeitssensor_Typ5" Or valueEnO.Type = "Brightness sensor_typ5" Then
                    newItem.ImageIndex = 4 '5
                    newItem.SubItems.Add(Me.MainForm.Helligkeitssensor_Typ5)
                ElseIf valueEnO.Type = "CO2 Sensor_Typ1" Or valueEnO.Type = "CO2 sensor_typ1" Then
                    newItem.ImageIndex = 8 '9
                    newItem.SubItems.Add(Me.MainForm.CO2sensor_Typ1)
                End If
                newItem.SubItems.Add("-")
            End If
        Next
        ListView1.Sort()
        ListView1.EndUpdate()
    End Sub

End Class
