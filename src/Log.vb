' Shows collected error messages in a form and keeps them in a list owned by Logger. On load, the
' Log form copies MainForm.FehlerLogger.FehlerListe into its list box, and its button clears both.
' Logger appends each message assigned to Fehler. When Logform is set, Logger rebuilds that form's
' list box and scrolls to the newest entry.
Imports WeifenLuo.WinFormsUI.Docking

Public Class Log
    Dim MainForm As MainApp
    Public Sub New(mainApp As MainApp)
        MainForm = mainApp
        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
    End Sub

    Private Sub Log_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ToolStripButton1.Text = MainForm.Löschen
        ListBox1.Width = Panel1.Width
        ListBox1.Height = Panel1.Height
        ListBox1.Items.Clear()
        For Each Eintrag As String In MainForm.FehlerLogger.FehlerListe
            ListBox1.Items.Add(Eintrag.ToString)
        Next
    End Sub

    Private Sub ToolStripButton1_Click(sender As Object, e As EventArgs) Handles ToolStripButton1.Click
        ListBox1.Items.Clear()
        ' Also clears the shared list, so the messages do not return on the next load or the next
        ' Logger rebuild.
        MainForm.FehlerLogger.FehlerListe.Clear()
    End Sub

    Private Sub Log_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        ListBox1.Width = Panel1.Width
        ListBox1.Height = Panel1.Height

    End Sub
End Class

Public Class Logger
    Public FehlerListe As New List(Of String)
    Public Logform As Log

    ''' <summary>
    ''' The getter always returns a single space; each assignment appends the value as a new
    ''' message.
    ''' </summary>
    Public Property Fehler() As String
        Get
            Return " "
        End Get
        Set(ByVal value As String)
            FehlerListe.Add(value)
            If Not IsNothing(Logform) Then
                Logform.ListBox1.BeginUpdate()
                Logform.ListBox1.Items.Clear()
                For Each Eintrag As String In FehlerListe
                    Logform.ListBox1.Items.Add(Eintrag.ToString)
                Next
                Logform.ListBox1.EndUpdate()
                ' Puts the last entry at the top index. An empty list would give -1, but the Add
                ' above ensures at least one item.
                Logform.ListBox1.TopIndex = Logform.ListBox1.Items.Count - 1
            End If

        End Set
    End Property
End Class
