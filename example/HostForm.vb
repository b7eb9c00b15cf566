''' <summary>
''' The example host: one tile per URL in a FlowLayoutPanel, each navigated once the form shows. A
''' timer drives auto-scroll, a tile's X removes it, and F5 refreshes the tiles behind DialogRefresh.
''' </summary>
Public Class HostForm
    Inherits Form

    Friend WithEvents Flow As New FlowLayoutPanel With {.Dock = DockStyle.Fill}
    Friend WithEvents ScrollTimer As New Timer With {.Interval = 30}
    ''' <summary>
    ''' The URLs in tile order. Shown navigates Flow.Controls(i) to mUrls(i), so the two match only
    ''' while no tile has been removed or reordered before the form shows.
    ''' </summary>
    Private mUrls As String()

    Public Sub New(ByVal urls As String())
        mUrls = urls
        Text = "WebBrowserControl example (F5 refreshes)"
        Size = New Drawing.Size(840, 480)
        KeyPreview = True
        Controls.Add(Flow)
        For Each url As String In urls
            Dim tile As New UserControl1
            ' The lambda captures this iteration's tile, so each X removes its own tile.
            AddHandler tile.LabelXClick, Sub(sender, e) Flow.Controls.Remove(tile)
            Flow.Controls.Add(tile)
        Next
    End Sub

    Private Sub HostForm_Shown(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Shown
        For i As Integer = 0 To mUrls.Length - 1
            CType(Flow.Controls(i), UserControl1).Navigate(mUrls(i))
        Next
        ScrollTimer.Start()
    End Sub

    Private Sub ScrollTimer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles ScrollTimer.Tick
        ' Every control in Flow is cast to UserControl1, so any other control added there would
        ' throw.
        For Each tile As UserControl1 In Flow.Controls
            tile.ScrollonInterval()
        Next
    End Sub

    Private Sub HostForm_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.F5 Then RefreshTiles()
    End Sub

    Friend Sub RefreshTiles()
        Dim notice As New DialogRefresh
        notice.Show(Me)
        ' Lets the notice paint before the tiles refresh on this same thread.
        Application.DoEvents()
        For Each tile As UserControl1 In Flow.Controls
            tile.Refresh()
        Next
        notice.Close()
    End Sub
End Class

Module Program
    <STAThread()>
    Sub Main(ByVal args As String())
        ' The command-line arguments are the URLs, and with none the form is empty.
        Application.Run(New HostForm(args))
    End Sub
End Module
