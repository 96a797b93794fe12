Imports System.IO
Imports System.Reflection

Public Class OverlayTests
    Implements IDisposable

    ''' <summary>
    ''' The stub counters read this file through ICA_COUNTERS and read it again at each call, so
    ''' calling Publish between steps changes what the overlay sees next.
    ''' </summary>
    ReadOnly counters As String = Path.GetTempFileName()
    Dim overlay As Small_Overlay

    Public Sub New()
        ' These match the instance the tests expect the overlay to pick, "ICA-tcp#1 (bob)".
        Environment.SetEnvironmentVariable("username", "bob")
        Environment.SetEnvironmentVariable("sessionname", "ICA-tcp#1")
        Environment.SetEnvironmentVariable("ICA_COUNTERS", counters)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The overlay exists only in tests that called Start.
        If overlay IsNot Nothing Then overlay.Dispose()
        File.Delete(counters)
    End Sub

    ' What the "server" publishes: the three counters of each session given.
    Private Sub Publish(ParamArray sessions()() As Object)
        Dim lines As New List(Of String)
        For Each s In sessions
            ' Each session array holds the instance name, input bytes, output bytes and latency,
            ' in that order.
            lines.Add("ICA Session|" & s(0) & "|Input Session Bandwidth|" & s(1))
            lines.Add("ICA Session|" & s(0) & "|Output Session Bandwidth|" & s(2))
            lines.Add("ICA Session|" & s(0) & "|Latency - Last Recorded|" & s(3))
        Next
        File.WriteAllLines(counters, lines)
    End Sub

    Private Function Start() As Small_Overlay
        ' Bob's input, 15728640 bytes, is 15360 kb and shows as "15 mb"; his output, 409600 bytes,
        ' is 400 kb.
        Publish({"ICA-tcp#0 (alice)", 1024, 1024, 5}, {"ICA-tcp#1 (bob)", 15728640, 409600, 42})
        overlay = New Small_Overlay()
        overlay.Show()
        Return overlay
    End Function

    ' Raises a control's protected On... event method, as a click or a mouse button would.
    Private Shared Sub Raise(target As Control, method As String, e As EventArgs)
        ' The lookup matches the argument's exact runtime type, so OnMouseUp resolves to the
        ' MouseEventArgs overload.
        target.GetType().GetMethod(method, BindingFlags.Instance Or BindingFlags.NonPublic, Nothing, {e.GetType()}, Nothing).Invoke(target, {e})
    End Sub

    Private Function DockedX() As Integer
        ' The docked spot is the screen width less one and a half form widths; for example, a 1920
        ' screen and a 200 form give x = 1620.
        Return CInt(Screen.PrimaryScreen.Bounds.Width - overlay.Width * 1.5)
    End Function

    <Fact>
    Public Sub StartDocksTheFormOnTheTopEdge()
        Start()
        Assert.Equal(FormBorderStyle.None, overlay.FormBorderStyle)
        ' Docked means no border and 75% opacity.
        Assert.Equal(0.75, overlay.Opacity)
        Assert.Equal(New Point(DockedX(), 0), overlay.Location)
    End Sub

    <Fact>
    Public Sub StartFindsTheUsersOwnSession()
        Start()
        Assert.Equal("ICA-tcp#1 (bob)", overlay.GroupBox1.Text)
        ' Another user whose name holds bob's, listed first, is not taken for bob.
        Publish({"ICA-tcp#0 (bobby)", 1024, 1024, 5}, {"ICA-tcp#1 (bob)", 15728640, 409600, 42})
        ' getusercounter is called directly so that it reads the new file without another Start.
        Assert.Equal("ICA-tcp#1 (bob)", overlay.getusercounter())
    End Sub

    <Fact>
    Public Sub TickShowsTheSessionFigures()
        ' The tick handler is called directly rather than waiting for the timer.
        Start().Ticker_Tick(Nothing, EventArgs.Empty)
        Assert.Equal("15 mb", overlay.lblin.Text)
        ' The colours come from the thresholds getvalues reads, which is one reason test
        ' parallelization is turned off for the assembly.
        Assert.Equal(Color.Red, overlay.lblin.ForeColor)
        Assert.Equal("400 kb", overlay.lblout.Text)
        Assert.Equal(Color.Yellow, overlay.lblout.ForeColor)
        Assert.Equal("42 ms", overlay.lblLatency.Text)
    End Sub

    <Fact>
    Public Sub TickDetectsDisconnectAndRebindsTheReconnectedSession()
        Start()
        ' Bob's session disappears from the file, as it does on a disconnect.
        Publish({"ICA-tcp#0 (alice)", 1024, 1024, 5})
        overlay.Ticker_Tick(Nothing, EventArgs.Empty)
        Assert.Equal("disconnect detected", overlay.GroupBox1.Text)

        ' Bob comes back under a new session number, and the next tick binds to that instance.
        Publish({"ICA-tcp#0 (alice)", 1024, 1024, 5}, {"ICA-tcp#2 (bob)", 2048, 4096, 7})
        overlay.Ticker_Tick(Nothing, EventArgs.Empty)
        Assert.Equal("ICA-tcp#2 (bob)", overlay.GroupBox1.Text)
        ' A second tick is needed before the figures from the new session are checked.
        overlay.Ticker_Tick(Nothing, EventArgs.Empty)
        ' 2048 and 4096 bytes become 2 kb and 4 kb.
        Assert.Equal("2 kb", overlay.lblin.Text)
        Assert.Equal("4 kb", overlay.lblout.Text)
        Assert.Equal("7 ms", overlay.lblLatency.Text)
    End Sub

    <Fact>
    Public Sub ClickOnTheIconUndocksAndDocks()
        Start()
        ' A click on the icon toggles the form between undocked, with a Fixed3D border at full
        ' opacity, and docked.
        Raise(overlay.PictureBox2, "OnClick", EventArgs.Empty)
        Assert.Equal(FormBorderStyle.Fixed3D, overlay.FormBorderStyle)
        Assert.Equal(1.0, overlay.Opacity)
        Raise(overlay.PictureBox2, "OnClick", EventArgs.Empty)
        Assert.Equal(FormBorderStyle.None, overlay.FormBorderStyle)
        Assert.Equal(0.75, overlay.Opacity)
    End Sub

    <Fact>
    Public Sub MouseUpOnTheIconSlidesOnlyTheDockedForm()
        Start()
        ' An X of -40 is expected to slide the docked form 40 pixels left while it stays at y = 0.
        Dim drag As New MouseEventArgs(MouseButtons.Left, 1, -40, 9, 0)
        Raise(overlay.PictureBox2, "OnMouseUp", drag)
        Assert.Equal(New Point(DockedX() - 40, 0), overlay.Location)

        Raise(overlay.PictureBox2, "OnClick", EventArgs.Empty)
        Dim undocked As Point = overlay.Location
        ' Once undocked, the same mouse-up must leave the location unchanged.
        Raise(overlay.PictureBox2, "OnMouseUp", drag)
        Assert.Equal(undocked, overlay.Location)
    End Sub

    <Fact>
    Public Sub DockedFormClosesWithoutAsking()
        Start()
        ' Starting at True makes the assertion fail if the handler never ran.
        Dim cancelled As Boolean = True
        AddHandler overlay.FormClosing, Sub(sender, e) cancelled = e.Cancel
        overlay.Close()
        Assert.False(cancelled)
    End Sub

    <Fact>
    Public Sub MovingTheUndockedFormStopsTheTickerUntilResizeEnd()
        Start()
        Raise(overlay.PictureBox2, "OnClick", EventArgs.Empty)
        ' Moving the undocked form is expected to stop the ticker.
        overlay.Location = New Point(overlay.Location.X - 50, overlay.Location.Y + 50)
        Assert.False(overlay.Ticker.Enabled)
        ' ResizeEnd normally follows a drag by the user; here it is raised by hand.
        Raise(overlay, "OnResizeEnd", EventArgs.Empty)
        Assert.True(overlay.Ticker.Enabled)
    End Sub

    <Fact>
    Public Sub DisplayChangeRedocksOnlyTheDockedForm()
        Start()
        Raise(overlay.PictureBox2, "OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, -40, 9, 0))
        ' resizeevent stands for a display change, and the docked form returns to the docked spot
        ' even though it was slid.
        overlay.resizeevent()
        Assert.Equal(New Point(DockedX(), 0), overlay.Location)

        Raise(overlay.PictureBox2, "OnClick", EventArgs.Empty)
        overlay.Location = New Point(100, 100)
        ' An undocked form keeps its border and its location.
        overlay.resizeevent()
        Assert.Equal(FormBorderStyle.Fixed3D, overlay.FormBorderStyle)
        Assert.Equal(New Point(100, 100), overlay.Location)
    End Sub
End Class
