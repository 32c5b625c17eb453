' Shows the project held in Mainform.MainProjekt as a tree: a root node for the project, one node
' per device, and under each device group, scene, timer and ballast nodes, all rebuilt from
' scratch whenever UpdateTree runs. Each node's Name holds a data key, and the handlers split it
' at "-" to tell project, device and ballast nodes apart. Toolbar buttons delete the selected
' device or ballast, clear a device's address flags and request its slaves, or add a device
' through the AddEno dialog, and each change that alters the device list rebuilds the tree. A user
' click on a node raises SelectFromTreeEvent with that node's Name. The first build waits for
' Timer1's first tick after Load.
Imports WeifenLuo.WinFormsUI.Docking
Imports System.ComponentModel

Public Class ProjExpl


    ''' <summary>
    ''' Source of the project data, the button captions and the dock-content helpers; every handler
    ''' below reads it, so the constructor assigns it before anything else runs.
    ''' </summary>
    Dim Mainform As MainApp
    Sub New(mainApp As MainApp)
        'Wird aufgerufen, bevor "InitializeComponent" aufgerufen wird

        'Jetzt können Sie die Konstruktordaten verarbeiten

        Me.Mainform = mainApp

        'Fügt alle nötigen Anweisungen in der InitializeComponent-Methode 
        'hinzu, die vom Windows Form-Designer benötigt werden.
        InitializeComponent()

    End Sub

    Public Delegate Sub SelectFromTree(ByVal value As String)

    ''' <summary>
    ''' Raised only from NodeMouseClick, so the selections UpdateTree sets in code never raise it.
    ''' </summary>
    Public Event SelectFromTreeEvent As SelectFromTree

    Public WithEvents projektname As New Label

    Private Sub TreeView1_AfterSelect(sender As Object, e As TreeViewEventArgs) Handles TreeView1.AfterSelect
        If Not TreeView1.SelectedNode.Name = "Knoten0" Then

        End If

    End Sub

    Private Sub TreeView1_NodeMouseClick(sender As Object, e As TreeNodeMouseClickEventArgs) Handles TreeView1.NodeMouseClick

        ' Passes the node's Name, which is the key of the project, device, ballast or sub-node
        ' that was clicked.
        RaiseEvent SelectFromTreeEvent(e.Node.Name)

    End Sub

    Private Sub ProjExpl_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ToolStripButton1.Text = Mainform.auswahllöschen
        ToolStripButton3.Text = Mainform.Hinzufügen
        ' The first tree build is deferred to Timer1's tick instead of being done here in Load.
        Timer1.Start()
        ' The label mirrors the project text. Together with the Handles clause on
        ' Projektname_TextChanged, this extra handler makes every change rebuild the tree twice.
        projektname.DataBindings.Add("Text", Mainform.MainProjekt, "Text")

        AddHandler projektname.TextChanged, AddressOf Label_TextChanged
    End Sub

    Private Sub Label_TextChanged(sender As Object, e As EventArgs)
        UpdateTree()
    End Sub
    Private Sub Projektname_TextChanged(sender As Object, e As System.EventArgs) Handles projektname.TextChanged
        UpdateTree()
    End Sub

    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        Start()

        ' Stopping after the first tick makes Start run exactly once.
        Timer1.Stop()
    End Sub


    Private Sub Start()

        ' The sorter is assigned before Sorted is switched on, so the first sort already uses
        ' NodeSorter's order.
        TreeView1.TreeViewNodeSorter = New NodeSorter()

        TreeView1.Sorted = True

        UpdateTree()

    End Sub


    Private Sub ToolStripButton1_Click(sender As Object, e As EventArgs) Handles ToolStripButton1.Click
        If Not IsNothing(TreeView1.SelectedNode) Then
            ' Key depth decides the node kind: one part is the project, two parts with "D" in the
            ' second are a device, and three parts are a device sub-node such as a ballast.
            Dim Level As String() = TreeView1.SelectedNode.Name.Split("-")
            If Level.Count = 1 Then

                Select Case Level(0).First
                    Case "P"
                End Select

            ElseIf Level.Count = 2 Then

                If Level(1).Contains("D") Then
                    Mainform.CloseMultipleDockContent(TreeView1.SelectedNode.Name)
                    ' Before the device is removed, each switch's dock content is closed and the
                    ' first connection whose key contains the device key is dropped from that
                    ' switch.
                    For Each ita As EnO_Switch_Daten_C In Mainform.MainProjekt.EnOcean.Switch
                        Mainform.CloseMultipleDockContent(ita.Key)
                        ita.Connections.Remove(ita.Connections.Find(Function(key As Connection) key.Key.Contains(TreeView1.SelectedNode.Name)))
                    Next
                    Mainform.MainProjekt.Geräte.Remove(Mainform.MainProjekt.Geräte.Find(Function(key As Device_Daten_C) key.Key = TreeView1.SelectedNode.Name))
                    Try
                        ' Clearing the selection keeps UpdateTree from remembering the deleted
                        ' device's key.
                        TreeView1.SelectedNode = Nothing
                        UpdateTree()
                    Catch ex As Exception

                    End Try

                End If

            ElseIf Level.Count = 3 Then


                ' Group and scene nodes share the three-part shape, so they are excluded before
                ' the ballast test.
                If Not Level(2).Contains("Gr") AndAlso Not Level(2).Contains("Sz") Then
                    If Level(2).Contains("B") Then
                        Mainform.CloseMultipleDockContent(TreeView1.SelectedNode.Name)
                        For Each ita As Device_Daten_C In Mainform.MainProjekt.Geräte
                            For Each itb As Ballast_Daten_C In ita.Ballasts
                                If itb.Key = TreeView1.SelectedNode.Name Then
                                    ita.Ballasts.Remove(itb)
                                    ita.Ballastanzahl -= 1
                                    ' Leaves the inner loop as soon as the ballast is removed;
                                    ' continuing a For Each over a list that has just changed
                                    ' would throw.
                                    Exit For
                                End If
                            Next
                        Next
                        UpdateTree()

                    End If
                End If

            End If
        End If
    End Sub

    ''' <summary>
    ''' Name of the node to reselect after a rebuild; "0" means none has been remembered yet.
    ''' </summary>
    Dim aktuell = "0"

    Public Sub UpdateTree()
        If Not IsNothing(TreeView1.SelectedNode) Then
            aktuell = TreeView1.SelectedNode.Name
        End If

        TreeView1.BeginUpdate()

        TreeView1.Nodes.Clear()
        Dim projekt = Mainform.MainProjekt
        TreeView1.Nodes.Add(projekt.Key, projekt.Name)
        For Each ita As Device_Daten_C In Mainform.MainProjekt.Geräte
            Dim deviceNode = TreeView1.Nodes.Find(Mainform.MainProjekt.Key, True)(0).Nodes.Add(ita.Key, ita.Name)

            ' Devices whose PN is one of these six values get no group or scene nodes.
            If Not ita.PN = 12195 And Not ita.PN = 12301 And Not ita.PN = 12302 And Not ita.PN = 12330 And Not ita.PN = 12562 And Not ita.PN = 12563 Then
                deviceNode.Nodes.Add(ita.Key + "-Gr", Mainform.Gruppen)
                deviceNode.Nodes.Add(ita.Key + "-Sz", Mainform.Szenen)
            End If

            ' Devices with PN 12042 get no timer nodes.
            If Not ita.PN = 12042 Then
                Dim tti = deviceNode.Nodes.Add(ita.Key + "-T", "Timer")

                For ti = 1 To 15
                    ' PadLeft gives two-digit suffixes, so timer 3 is keyed ita.Key + "-T03";
                    ' timer 16 is added separately with its own label.
                    tti.Nodes.Add(ita.Key + "-T" + ti.ToString.PadLeft(2, "0"), "Timer " & ti)
                Next

                tti.Nodes.Add(ita.Key + "-T16", "Timer 16 (Autostart)")
            End If

            Dim ballastNode = deviceNode.Nodes.Add(ita.Key + "-BB", "Ballasts")
            For Each itb As Ballast_Daten_C In ita.Ballasts
                ballastNode.Nodes.Add(itb.Key, itb.Name)
            Next

        Next
        TreeView1.EndUpdate()
        Try
            If aktuell <> "0" Then
                Dim aktuellnode As TreeNode() = TreeView1.Nodes.Find(aktuell, True)
                If aktuellnode.Count > 0 Then
                    aktuellnode(0).Expand()
                    aktuellnode(0).Parent?.Expand()
                    TreeView1.SelectedNode = aktuellnode(0)
                    aktuell = TreeView1.SelectedNode.Name
                Else
                    ' Fallback when the remembered node no longer exists: removing the last four
                    ' characters turns a timer key such as ita.Key + "-T07" back into ita.Key and
                    ' selects the device. A name shorter than four characters makes Substring
                    ' throw, and the Catch ends the method.
                    aktuellnode = TreeView1.Nodes.Find(aktuell.Substring(0, aktuell.Count - 4), True)
                    If aktuellnode.Count > 0 Then
                        aktuellnode(0).Expand()
                        aktuellnode(0).Parent.Expand()
                        TreeView1.SelectedNode = aktuellnode(0)
                        aktuell = TreeView1.SelectedNode.Name
                    Else

                        ' With nothing found, the first device is selected; if there are no
                        ' devices, Nodes(0).Nodes(0) throws and the Catch leaves the tree without
                        ' a selection.
                        TreeView1.Nodes(0).Expand()
                        TreeView1.Nodes(0).Nodes(0).Expand()
                        TreeView1.SelectedNode = TreeView1.Nodes(0).Nodes(0)
                        aktuell = TreeView1.SelectedNode.Name
                    End If


                End If
            Else
                TreeView1.Nodes(0).Expand()
                TreeView1.Nodes(0).Nodes(0).Expand()
                TreeView1.SelectedNode = TreeView1.Nodes(0).Nodes(0)
                aktuell = TreeView1.SelectedNode.Name
            End If
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Updates the text of the node with the given key, using the same key-depth rules as the
    ''' delete button, and then rebuilds the tree.
    ''' </summary>
    Public Sub UpdateTreeName(ByVal Key As String)
        Dim Level As String() = Key.Split("-")
        Dim newname As String
        If Level.Count = 1 Then

            Select Case Level(0).First
                Case "P"
                    newname = Mainform.MainProjekt.Name
                    TreeView1.Nodes.Find(Key, True)(0).Text = newname
            End Select
        ElseIf Level.Count = 2 Then
            If Level(1).Contains("D") Then
                Dim Device = Mainform.MainProjekt.Geräte.Find(Function(nkey As Device_Daten_C) nkey.Key = Key)
                If Not IsNothing(Device) Then
                    newname = Device.Name
                    TreeView1.Nodes.Find(Key, True)(0).Text = newname
                End If
            End If
        ElseIf Level.Count = 3 Then
            If Level(2).Contains("B") Then
                For Each ita As Device_Daten_C In Mainform.MainProjekt.Geräte
                    ' Every device's ballast list is searched, because the key alone does not say
                    ' which device owns the ballast.
                    Dim BallastDaten = ita.Ballasts.Find(Function(nkey As Ballast_Daten_C) nkey.Key = Key)
                    If Not IsNothing(BallastDaten) Then
                        newname = BallastDaten.Name
                        TreeView1.Nodes.Find(Key, True)(0).Text = newname
                    End If
                Next
            End If
        End If


        UpdateTree()
    End Sub



    Private Sub ToolStripButton2_Click(sender As Object, e As EventArgs) Handles ToolStripButton2.Click
        If Not IsNothing(TreeView1.SelectedNode) Then
            Dim Level As String() = TreeView1.SelectedNode.Name.Split("-")
            If Level.Count = 1 Then

            ElseIf Level.Count = 2 Then

                If Level(1).Contains("D") Then

                    Dim Gerät = Mainform.MainProjekt.Geräte.Find(Function(key As Device_Daten_C) key.Key = TreeView1.SelectedNode.Name)

                    ' Sets every entry of the device's Adressen flag list to False before
                    ' GetSlaves is called with the device ID.
                    For it = 0 To Gerät.Adressen.Count - 1
                        Gerät.Adressen(it) = False
                    Next

                    Mainform.GetSlaves(Gerät.ID)

                End If

            ElseIf Level.Count = 3 Then

            End If
        End If
    End Sub

    Private Sub ToolStripButton3_Click(sender As Object, e As EventArgs) Handles ToolStripButton3.Click
        Dim Addform = New AddEno(Mainform, 1)
        If Addform.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            Dim sel As String = Addform.ComboBox1.SelectedItem
            ' The address is read as hexadecimal, so "1A" becomes 26; text that is not hex makes
            ' Parse throw.
            Dim addr As UInteger = UInteger.Parse(Addform.TextBox1.Text, Globalization.NumberStyles.HexNumber)

            ' Maps the chosen model to the arguments passed to AddGerät; a selection not listed
            ' here adds nothing.
            Select Case sel


                Case "BL-201", "direct_LC_Controller"
                    MainApp.AddGerät(addr, 1, 11214, 0, 1)

                Case "BL-202"
                    MainApp.AddGerät(addr, 1, 11214, 0, 1)

                Case "BL-203"
                    MainApp.AddGerät(addr, 3, 12096, 0, 1)

                Case "BL-204"
                    MainApp.AddGerät(addr, 4, 12136, 0, 1)


                Case "AL-601"
                    MainApp.AddGerät(addr, 5, 12195, 0, 1)

                Case "AL-602-01"
                    MainApp.AddGerät(addr, 6, 12301, 0, 1)

                Case "AL-602-00"
                    MainApp.AddGerät(addr, 6, 12302, 0, 1)

                Case "AL-602-02"
                    MainApp.AddGerät(addr, 6, 12330, 0, 1)


                Case "VL-291"
                    MainApp.AddGerät(addr, 2, 12042, 0, 1)
            End Select
        End If
        ' A form shown with ShowDialog is not disposed when it closes, so it is released here
        ' whatever the dialog result was.
        Addform.Dispose()
    End Sub


End Class
