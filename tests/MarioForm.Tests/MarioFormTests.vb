' The coin catcher's jobs, each through the form itself: shown, its timer's tick handler run,
' its keys pressed, its menu chosen.
Public Class MarioFormTests
    Implements IDisposable

    ''' <summary>
    ''' xUnit builds a new instance of this class for each test, so every test starts with a fresh
    ''' form and Dispose releases it afterwards.
    ''' </summary>
    Private ReadOnly form As New mario.MarioForm()

    Public Sub New()
        form.Show()
        ' Lets the messages queued by Show be handled before a test reads sizes or pixels.
        Application.DoEvents()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        form.Dispose()
    End Sub

    ''' <summary>
    ''' Looks a control up by its Name among the form's top-level controls only.
    ''' </summary>
    Private Function Box(name As String) As Control
        Return form.Controls(name)
    End Function

    ''' <summary>
    ''' Calls the private tick handler through reflection, with the form as sender, so a test runs
    ''' exactly one step instead of waiting on the timer.
    ''' </summary>
    Private Sub Tick()
        GetType(mario.MarioForm).GetMethod("Timer1_Tick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance) _
            .Invoke(form, New Object() {form, EventArgs.Empty})
    End Sub

    ''' <summary>
    ''' OnKeyDown is virtual, so invoking it on the form runs any override and raises KeyDown
    ''' without needing keyboard focus.
    ''' </summary>
    Private Sub Press(key As Keys)
        GetType(Control).GetMethod("OnKeyDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance) _
            .Invoke(form, New Object() {New KeyEventArgs(key)})
    End Sub

    ''' <summary>
    ''' The control is drawn into a bitmap of its own size, so x and y are relative to the control
    ''' and must lie inside it or GetPixel throws.
    ''' </summary>
    Private Function PixelOf(name As String, x As Integer, y As Integer) As Color
        Dim control = Box(name)
        Using picture As New Bitmap(control.Width, control.Height)
            control.DrawToBitmap(picture, New Rectangle(0, 0, control.Width, control.Height))
            Return picture.GetPixel(x, y)
        End Using
    End Function

    <Fact>
    Public Sub OpensWithPictureSpritesLabelsAndMenu()
        Assert.Equal("Mario", form.Text)
        Assert.NotNull(CType(Box("backPictureBox"), PictureBox).Image)
        ' ToArgb is compared because Color.Yellow is a named color while GetPixel returns an
        ' unnamed one, and Color equality would see them as different.
        Assert.Equal(Color.Yellow.ToArgb(), PixelOf("coinPictureBox", 6, 30).ToArgb())
        Assert.Equal(Color.Red.ToArgb(), PixelOf("marioPictureBox", 20, 44).ToArgb())
        Assert.Equal("", Box("countLabel").Text)
        Assert.Equal("Programmed By: Jordan Lee", Box("Label1").Text)
        Assert.Equal("&File", form.Menu.MenuItems(0).Text)
        Assert.Equal("E&xit", form.Menu.MenuItems(0).MenuItems(0).Text)
    End Sub

    <Fact>
    Public Sub TickMovesTheCoinDiagonally()
        Dim start = Box("coinPictureBox").Location
        Tick()
        Assert.Equal(New Point(start.X + 1, start.Y + 1), Box("coinPictureBox").Location)
    End Sub

    <Fact>
    Public Sub CoinBouncesOffTheEdgesOfTheClientArea()
        Dim coin = Box("coinPictureBox")
        ' The coin's right and bottom edges touch the client area's edges, so one tick must
        ' reverse both directions and a second keeps moving away.
        Dim corner As New Point(form.ClientSize.Width - coin.Width, form.ClientSize.Height - coin.Height)
        coin.Location = corner
        Tick()
        Assert.Equal(New Point(corner.X - 1, corner.Y - 1), coin.Location)
        Tick()
        Assert.Equal(New Point(corner.X - 2, corner.Y - 2), coin.Location)
    End Sub

    <Fact>
    Public Sub ArrowKeysMoveMarioThreePixels()
        Dim mario = Box("marioPictureBox")
        Dim start = mario.Location
        Press(Keys.Right)
        Assert.Equal(New Point(start.X + 3, start.Y), mario.Location)
        Press(Keys.Up)
        Assert.Equal(New Point(start.X + 3, start.Y - 3), mario.Location)
        Press(Keys.Left)
        Press(Keys.Down)
        Assert.Equal(start, mario.Location)
    End Sub

    ' Mario's corner at a share of the coin's size from the coin's corner, once the tick has moved
    ' the coin to (11, 11) in a client area made small: on its right edge, over it with no edge
    ' lined up, and clear of it. A caught coin comes back inside the limits it bounces at.
    <Theory>
    <InlineData(1.0, 0.5, True)>
    <InlineData(-0.5, -0.5, True)>
    <InlineData(1.5, 0.5, False)>
    Public Sub MarioMeetingTheCoinCatchesIt(shareX As Double, shareY As Double, caught As Boolean)
        ' A 100 by 100 client area keeps the bounce limits close for the range checks on a caught
        ' coin.
        form.ClientSize = New Size(100, 100)
        Dim coin = Box("coinPictureBox")
        coin.Location = New Point(10, 10)
        ' With a coin 20 wide, a share of -0.5 puts Mario at 11 - 10 = 1, overlapping the moved
        ' coin from its upper left.
        Box("marioPictureBox").Location = New Point(11 + CInt(shareX * coin.Width), 11 + CInt(shareY * coin.Height))
        Tick()
        If caught Then
            Assert.Equal("Coins:1", Box("countLabel").Text)
            Assert.InRange(coin.Left, 0, form.ClientSize.Width - coin.Width)
            Assert.InRange(coin.Top, 0, form.ClientSize.Height - coin.Height)
        Else
            Assert.Equal("", Box("countLabel").Text)
            ' A missed coin has only made its one diagonal step from (10, 10).
            Assert.Equal(New Point(11, 11), coin.Location)
        End If
    End Sub

    <Fact>
    Public Sub FileExitClosesTheForm()
        form.Menu.MenuItems(0).MenuItems(0).PerformClick()
        ' Closing a form shown modelessly disposes it, so IsDisposed shows that Exit closed the
        ' form.
        Assert.True(form.IsDisposed)
    End Sub
End Class
