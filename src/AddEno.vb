''' <summary>
''' A dialog for adding an entry: it lists device types or controller models, chosen by the value
''' passed to the constructor, and takes a hexadecimal address in TextBox1. Load fills the list and
''' the captions from strings held on MainForm. Button2 accepts the address only if it is hex and
''' fits in 32 bits, then closes the dialog with OK.
''' </summary>
Public Class AddEno

    Dim MainForm As MainApp
    ''' <summary>
    ''' Chooses which list Load builds: 0 gives sensor types named by MainForm strings, 1 gives
    ''' controller models depending on MainForm.OEM, and any other value gives none.
    ''' </summary>
    Dim Art As UInt32

    Public Sub New(ByVal mainApp As MainApp, ByVal EnoDeviceOrController As UInt32)
        MainForm = mainApp
        Art = EnoDeviceOrController
        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.

    End Sub

    Private Sub AddEno_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If Art = 0 Then
            ComboBox1.Items.Add(MainForm.SchalterRPS)
            ComboBox1.Items.Add(MainForm.BewegungsmelderA50701)
            ComboBox1.Items.Add(MainForm.BewegungsmelderA50702A50703)
            ComboBox1.Items.Add(MainForm.HelligkeitssensorA50601)
            ComboBox1.Items.Add(MainForm.HelligkeitssensorA50602)
            ComboBox1.Items.Add(MainForm.HelligkeitssensorA50801)
            ComboBox1.Items.Add(MainForm.HelligkeitssensorD10601)
            ComboBox1.Items.Add(MainForm.HelligkeitssensorD21441)
            ComboBox1.Items.Add(MainForm.CO2sensorA50904)
        ElseIf Art = 1 Then
            ' With an empty OEM this gives nine model names, "Selnovio" gives one, and any other
            ' OEM value adds nothing.
            If MainForm.OEM = "" Then
                ComboBox1.Items.Add("BL-201")
                ComboBox1.Items.Add("BL-202")
                ComboBox1.Items.Add("BL-203")
                ComboBox1.Items.Add("BL-204")

                ComboBox1.Items.Add("VL-291")
                ComboBox1.Items.Add("AL-601")
                ComboBox1.Items.Add("AL-602-00")
                ComboBox1.Items.Add("AL-602-01")
                ComboBox1.Items.Add("AL-602-02")
            ElseIf MainForm.OEM = "Selnovio" Then
                ComboBox1.Items.Add("direct_LC_Controller")
            End If
        End If

        TextBox1.Text = MainForm.HexAdresse

        Me.Text = MainForm.Hinzufügen & "..."
        Button1.Text = MainForm.Abbrechen
        Button2.Text = MainForm.Hinzufügen

        ' The list must not be empty here, or this throws. That requires Art 0, or Art 1 with OEM
        ' either empty or "Selnovio".
        ComboBox1.SelectedIndex = 0

    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        ' Short input is padded with leading zeros, so "1A2B" becomes "00001A2B" and empty input
        ' becomes "00000000". Longer input is left as it is.
        Dim eno As String = TextBox1.Text.PadLeft(8, "0")

        If isValidString(eno, "0123456789abcdefABCDEF") = True Then
            Try
                ' The result is discarded. The call only rejects input above 32 bits, such as nine
                ' or more hex digits, by throwing so that the catch shows the message.
                Convert.ToUInt32(eno, 16)

                ' On a modal form, setting DialogResult closes the dialog.
                DialogResult = Windows.Forms.DialogResult.OK
            Catch ex As Exception
                MsgBox(MainForm.KeineGültigeAdresseBittenur8stelligeHexadezimaleAdresseneingeben, MsgBoxStyle.OkOnly, Text)
                Exit Sub
            End Try
        Else
            MsgBox(MainForm.KeineGültigeAdresseBittenur8stelligeHexadezimaleAdresseneingeben, MsgBoxStyle.OkOnly, Text)
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Returns True for an empty txt, because the loop never runs.
    ''' </summary>
    Function isValidString(ByVal txt As String, ByVal validChars As String) As Boolean
        Dim i As Integer

        For i = 0 To txt.Length - 1
            If Not validChars.Contains(txt(i)) Then
                Return False
            End If
        Next

        Return True
    End Function
End Class
