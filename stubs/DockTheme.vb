' Stand-in for the DockPanelSuite theme packages (ThemeVS2005/2012/2015 ...), which cannot be had here.
' DockPanel refuses to work without a real theme, so this small, plain theme reuses the library's own
' default parts and adds simple tab strips, pane captions, an empty auto-hide strip and a draggable splitter.
Option Strict On
Imports System
Imports System.Collections.Generic
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Linq
Imports System.Windows.Forms
Imports WeifenLuo.WinFormsUI.Docking

Public Class StandInTheme
    Inherits ThemeBase

    Public Sub New()
        ' The library's internal default parts, taken from a throw-away DockPanel's theme.
        Using scratch As New DockPanel()
            Dim d As DockPanelExtender = scratch.Theme.Extender
            Extender.DockWindowFactory = d.DockWindowFactory
            Extender.DockPaneSplitterControlFactory = d.DockPaneSplitterControlFactory
            Extender.DockIndicatorFactory = d.DockIndicatorFactory
            Extender.DockOutlineFactory = d.DockOutlineFactory
            Extender.PaneIndicatorFactory = d.PaneIndicatorFactory
            Extender.PanelIndicatorFactory = d.PanelIndicatorFactory
            Extender.AutoHideWindowFactory = d.AutoHideWindowFactory
        End Using
        Dim f As New Factory()
        Extender.DockPaneStripFactory = f
        Extender.DockPaneCaptionFactory = f
        Extender.AutoHideStripFactory = f
        Extender.WindowSplitterControlFactory = f
    End Sub

    Private Class Factory
        Implements DockPanelExtender.IDockPaneStripFactory, DockPanelExtender.IDockPaneCaptionFactory,
                   DockPanelExtender.IAutoHideStripFactory, DockPanelExtender.IWindowSplitterControlFactory
        Public Function CreateDockPaneStrip(pane As DockPane) As DockPaneStripBase Implements DockPanelExtender.IDockPaneStripFactory.CreateDockPaneStrip
            Return New TabStrip(pane)
        End Function
        Public Function CreateDockPaneCaption(pane As DockPane) As DockPaneCaptionBase Implements DockPanelExtender.IDockPaneCaptionFactory.CreateDockPaneCaption
            Return New Caption(pane)
        End Function
        Public Function CreateAutoHideStrip(panel As DockPanel) As AutoHideStripBase Implements DockPanelExtender.IAutoHideStripFactory.CreateAutoHideStrip
            Return New AutoHideStrip(panel)
        End Function
        Public Function CreateSplitterControl(host As ISplitterHost) As SplitterBase Implements DockPanelExtender.IWindowSplitterControlFactory.CreateSplitterControl
            Return New Splitter(host)
        End Function
    End Class

    ' Draws one tab: the selected one highlighted, the others plain.
    Private Shared Sub DrawTab(g As Graphics, r As Rectangle, text As String, selected As Boolean, font As Font)
        Using b As New SolidBrush(If(selected, SystemColors.Highlight, SystemColors.ControlLight)),
              t As New SolidBrush(If(selected, SystemColors.HighlightText, SystemColors.ControlText)),
              sf As New StringFormat() With {.Alignment = StringAlignment.Center, .LineAlignment = StringAlignment.Center, .Trimming = StringTrimming.EllipsisCharacter}
            g.FillRectangle(b, r)
            g.DrawRectangle(SystemPens.ControlDark, r.X, r.Y, r.Width - 1, r.Height - 1)
            g.DrawString(text, font, t, r, sf)
        End Using
    End Sub

    Private Class TabStrip
        Inherits DockPaneStripBase
        Public Sub New(pane As DockPane)
            MyBase.New(pane)
            SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.UserPaint Or ControlStyles.ResizeRedraw, True)
        End Sub
        ''' <summary>
        ''' Each tab is as wide as its text plus 16, and tabs run left to right with no limit. The
        ''' DockPanelSuite themes shrink tabs or offer an overflow menu, but here tabs past the
        ''' right edge are simply cut off.
        ''' </summary>
        Private Function TabRect(index As Integer) As Rectangle
            Dim x As Integer = 2
            For i As Integer = 0 To index
                Dim w As Integer = TextRenderer.MeasureText(Tabs(i).Content.DockHandler.TabText, Font).Width + 16
                If i = index Then Return New Rectangle(x, 2, w, Height - 2)
                x += w + 2
            Next
            Return Rectangle.Empty
        End Function
        Protected Overrides Function MeasureHeight() As Integer
            Return Font.Height + 10
        End Function
        Protected Overrides Function GetTabBounds(tab As Tab) As Rectangle
            Return TabRect(Tabs.IndexOf(tab))
        End Function
        Protected Overrides Function HitTest(point As Point) As Integer
            For i As Integer = 0 To Tabs.Count - 1
                If TabRect(i).Contains(point) Then Return i
            Next
            Return -1
        End Function
        ''' <summary>
        ''' This only repaints. The DockPanelSuite themes move the strip here so that the given tab
        ''' comes into view.
        ''' </summary>
        Protected Overrides Sub EnsureTabVisible(content As IDockContent)
            Invalidate()
        End Sub
        ''' <summary>
        ''' The drag outline is the pane's display rectangle alone, without the tab shape that the
        ''' DockPanelSuite themes add to it.
        ''' </summary>
        Public Overrides Function GetOutline(index As Integer) As GraphicsPath
            Dim path As New GraphicsPath()
            path.AddRectangle(DockPane.RectangleToScreen(DockPane.DisplayingRectangle))
            Return path
        End Function
        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            e.Graphics.Clear(SystemColors.Control)
            For i As Integer = 0 To Tabs.Count - 1
                DrawTab(e.Graphics, TabRect(i), Tabs(i).Content.DockHandler.TabText, Tabs(i).Content Is DockPane.ActiveContent, Font)
            Next
        End Sub
        Private refreshing As Boolean
        Protected Overrides Sub OnRefreshChanges()
            Invalidate()
            ' Mono has no focus hook: DockPanel.ActiveDocument is only refreshed by a DockPanel layout pass.
            If Win32Helper.IsRunningOnMono AndAlso Not refreshing AndAlso DockPane.DockPanel IsNot Nothing Then
                refreshing = True
                Try
                    DockPane.DockPanel.SuspendLayout(True)
                    DockPane.DockPanel.ResumeLayout(True, True)
                Finally
                    refreshing = False
                End Try
            End If
        End Sub
    End Class

    Private Class Caption
        Inherits DockPaneCaptionBase
        Public Sub New(pane As DockPane)
            MyBase.New(pane)
            SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.UserPaint Or ControlStyles.ResizeRedraw, True)
        End Sub
        Protected Overrides Function MeasureHeight() As Integer
            Return Font.Height + 8
        End Function
        ''' <summary>
        ''' Only the caption text is drawn. The DockPanelSuite captions also carry close, auto-hide
        ''' and options buttons, which this caption lacks.
        ''' </summary>
        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            Dim active As Boolean = DockPane.IsActivated
            e.Graphics.Clear(If(active, SystemColors.ActiveCaption, SystemColors.InactiveCaption))
            TextRenderer.DrawText(e.Graphics, DockPane.CaptionText, Font, New Rectangle(4, 0, Width - 8, Height),
                                  If(active, SystemColors.ActiveCaptionText, SystemColors.InactiveCaptionText),
                                  TextFormatFlags.VerticalCenter Or TextFormatFlags.EndEllipsis Or TextFormatFlags.SingleLine)
        End Sub
        Protected Overrides Sub OnRefreshChanges()
            Invalidate()
        End Sub
    End Class

    ' No window here is ever set to auto-hide, so the strip shows no tabs.
    Private Class AutoHideStrip
        Inherits AutoHideStripBase
        Public Sub New(panel As DockPanel)
            MyBase.New(panel)
        End Sub
        ''' <summary>
        ''' With zero height, empty tab bounds and no hits, an auto-hidden window would get no tab
        ''' to bring it back, unlike in the DockPanelSuite themes.
        ''' </summary>
        Protected Overrides Function MeasureHeight() As Integer
            Return 0
        End Function
        Protected Overrides Function GetTabBounds(tab As Tab) As Rectangle
            Return Rectangle.Empty
        End Function
        Protected Overrides Function HitTest(point As Point) As IDockContent
            Return Nothing
        End Function
        Protected Overrides Sub OnLayout(levent As LayoutEventArgs)
            MyBase.OnLayout(levent)
            ' The strip covers the whole DockPanel and relies on Control.Region to be see-through,
            ' which Mono/X11 ignores on child windows: keep it behind the docked windows there.
            If Win32Helper.IsRunningOnMono AndAlso Parent IsNot Nothing AndAlso Parent.Controls.GetChildIndex(Me) <> Parent.Controls.Count - 1 Then SendToBack()
        End Sub
    End Class

    ' A few pixels wide, drawn as a plain bar, resizes its dock window while dragged.
    Private Class Splitter
        Inherits SplitterBase
        Private ReadOnly host As ISplitterHost
        Private dragging As Boolean
        Private last As Point
        Public Sub New(host As ISplitterHost)
            Me.host = host
            BackColor = SystemColors.ControlDark
        End Sub
        Protected Overrides ReadOnly Property SplitterSize As Integer
            Get
                Return 4
            End Get
        End Property
        Protected Overrides Sub StartDrag()
            dragging = True
            last = MousePosition
            Capture = True
        End Sub
        Protected Overrides Sub OnMouseMove(e As MouseEventArgs)
            MyBase.OnMouseMove(e)
            If Not dragging Then Return
            Dim p As Point = MousePosition
            Dim offset As Integer = If(Dock = DockStyle.Left OrElse Dock = DockStyle.Right, p.X - last.X, p.Y - last.Y)
            If offset <> 0 Then host.MoveSplitter(offset)
            last = p
        End Sub
        Protected Overrides Sub OnMouseUp(e As MouseEventArgs)
            MyBase.OnMouseUp(e)
            dragging = False
            Capture = False
        End Sub
    End Class
End Class
