<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class MainApp
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.DockPanel1 = New WeifenLuo.WinFormsUI.Docking.DockPanel()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.DateiMenu = New System.Windows.Forms.ToolStripMenuItem("File")
        Me.NeuMenu = New System.Windows.Forms.ToolStripMenuItem("New")
        Me.ÖffnenMenu = New System.Windows.Forms.ToolStripMenuItem("Open...")
        Me.SpeichernMenu = New System.Windows.Forms.ToolStripMenuItem("Save")
        Me.SpeichernUnterMenu = New System.Windows.Forms.ToolStripMenuItem("Save as...")
        Me.BeendenMenu = New System.Windows.Forms.ToolStripMenuItem("Exit")
        Me.PortMenu = New System.Windows.Forms.ToolStripMenuItem("Port")
        Me.GatewayPortMenu = New System.Windows.Forms.ToolStripMenuItem("Gateway port")
        Me.SensorPortMenu = New System.Windows.Forms.ToolStripMenuItem("Sensor stick port")
        Me.FensterMenu = New System.Windows.Forms.ToolStripMenuItem("Windows")
        Me.ProjExplMenu = New System.Windows.Forms.ToolStripMenuItem("Project explorer")
        Me.EnOExplMenu = New System.Windows.Forms.ToolStripMenuItem("EnOcean explorer")
        Me.LogMenu = New System.Windows.Forms.ToolStripMenuItem("Log")
        Me.SensorMenu = New System.Windows.Forms.ToolStripMenuItem("Sensor stick")
        Me.InfoMenu = New System.Windows.Forms.ToolStripMenuItem("Info")
        Me.SpracheMenu = New System.Windows.Forms.ToolStripMenuItem("Language")
        Me.DeutschMenu = New System.Windows.Forms.ToolStripMenuItem("Deutsch")
        Me.EnglishMenu = New System.Windows.Forms.ToolStripMenuItem("English")
        Me.SerialPort1 = New System.IO.Ports.SerialPort(Me.components)
        Me.Timer2 = New System.Windows.Forms.Timer(Me.components)
        Me.MenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'MenuStrip1
        '
        Me.DateiMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NeuMenu, Me.ÖffnenMenu, Me.SpeichernMenu, Me.SpeichernUnterMenu, Me.BeendenMenu})
        Me.PortMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.GatewayPortMenu, Me.SensorPortMenu})
        Me.FensterMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ProjExplMenu, Me.EnOExplMenu, Me.LogMenu, Me.SensorMenu, Me.InfoMenu})
        Me.SpracheMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.DeutschMenu, Me.EnglishMenu})
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.DateiMenu, Me.PortMenu, Me.FensterMenu, Me.SpracheMenu})
        Me.MenuStrip1.Name = "MenuStrip1"
        '
        'DockPanel1
        '
        Me.DockPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DockPanel1.DocumentStyle = WeifenLuo.WinFormsUI.Docking.DocumentStyle.DockingWindow
        Me.DockPanel1.AllowEndUserDocking = False
        Me.DockPanel1.Name = "DockPanel1"
        Me.DockPanel1.Theme = New StandInTheme()
        '
        'SerialPort1
        '
        Me.SerialPort1.BaudRate = 57600
        '
        'Timer2
        '
        Me.Timer2.Interval = 20
        '
        'MainApp
        '
        Me.ClientSize = New System.Drawing.Size(1200, 760)
        Me.Controls.Add(Me.DockPanel1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "MainApp"
        Me.Text = "EVVIVO"
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents DockPanel1 As WeifenLuo.WinFormsUI.Docking.DockPanel
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents DateiMenu, NeuMenu, ÖffnenMenu, SpeichernMenu, SpeichernUnterMenu, BeendenMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PortMenu, GatewayPortMenu, SensorPortMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FensterMenu, ProjExplMenu, EnOExplMenu, LogMenu, SensorMenu, InfoMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SpracheMenu, DeutschMenu, EnglishMenu As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents SerialPort1 As System.IO.Ports.SerialPort
    Public WithEvents Timer2 As System.Windows.Forms.Timer
End Class
