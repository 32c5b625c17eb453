''' <summary>
''' About dialog that brands itself from the main form's OEM value on load. It then shows the entry
''' assembly's version and, where available, the deployment version. Each OEM check is a separate
''' exact string comparison. An unmatched OEM keeps the designer's texts, icon and logo.
''' </summary>
Public Class Info
    Dim MainForm As MainApp

    Public Sub New(mainApp As MainApp)
        MainForm = mainApp
        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    Private Sub Info_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        If MainForm.OEM = "Zallero und Ellelia" Then
            Me.Icon = My.Resources.DrasaLin_4c_Favicon
            Label3.Text = "SW-Tool Light Controller XSW SMART"
            ' Shrinks the title font by four points from its current size, e.g. 12 pt becomes 8
            ' pt. Load runs once per form instance, so the font is not shrunk twice.
            Label3.Font = New System.Drawing.Font(Label3.Font.Name, Label3.Font.Size - 4, FontStyle.Regular)

            Label4.Text = "Zallero-Ellelia Deutschland GmbH"
            Label5.Text = "Musterweg 2"
            Label6.Text = "10001 Musterdorf"
            Label7.Text = "www.oem-a.example"
            ' Blanked so a value set in the designer does not show for this OEM.
            Label8.Text = ""
            Label9.Text = ""
            Button2.BackgroundImage = My.Resources.CALMENO_4c

        End If
        If MainForm.OEM = "Selnovio" Then
            Me.Text = "About direct:LC-App"

            Me.Icon = My.Resources.RX_icon_256__2_
            Label3.Text = "direct:LC-App"

            Label3.Font = New System.Drawing.Font(Label3.Font.Name, Label3.Font.Size - 4, FontStyle.Regular)

            Label4.Text = "Selnovio GmbH"
            Label5.Text = "Beispielweg 3"
            Label6.Text = "20002 Beispielort"
            Label7.Text = "www.oem-b.example"
            Label8.Text = "dali@oem-b.example"
            Label9.Text = ""
            Button2.BackgroundImage = My.Resources.Selnovio

        End If
        If MainForm.OEM = "Syrovio" Then
            Me.Text = "About SYROVIO-PC-Confi"
            Me.Icon = My.Resources.SYROVIO_O
            Label3.Text = "SYROVIO-PC-Confi"
            Label3.Font = New System.Drawing.Font(Label3.Font.Name, Label3.Font.Size - 4, FontStyle.Regular)
            Label4.Text = "SYROVIO GmbH"
            Label5.Text = "Musterallee 6"
            Label6.Text = "30003 Musterstadt"
            Label7.Text = "www.oem-c.example"
            Label8.Text = ""
            Label9.Text = ""
            Button2.BackgroundImage = My.Resources.SYROVIOCorpLogo_RGB_pos_2016_01_oSZ

        End If
        Dim assemblyVersion As Version = System.Reflection.Assembly.GetEntryAssembly().GetName().Version
        Label1.Text = "Version " & assemblyVersion.Major & "." & assemblyVersion.Minor
        Try
            ' My.Application.Deployment throws when the app was not installed through ClickOnce,
            ' so the catch blanks the label instead of failing the load.
            Label2.Text = "Veröffentlichungsversion: " + My.Application.Deployment.CurrentVersion.ToString
        Catch ex As Exception
            Label2.Text = ""
        End Try
    End Sub
End Class
