' Runs a small game on one form: a timer bounces a drawn coin diagonally around the client area,
' the arrow keys move a drawn Mario box, and each contact counts a coin and moves the coin
' somewhere random. Timer1_Tick drives the coin, tests for contact, and calls coinrespawn, which
' bumps the counter, updates countLabel and uses the two random helpers to pick the new spot. Both
' sprites are painted in code, in their own picture boxes, from rows or columns of 4-pixel pen
' strokes. The only shared state is the x and y steps and the coin count.
Namespace mario
Partial Public Class MarioForm

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Horizontal and vertical step of the coin in pixels per tick; only the sign changes, so the
    ''' coin always moves diagonally.
    ''' </summary>
    Dim x As Integer = 1
    Dim y As Integer = 1
    ''' <summary>
    ''' Counts collected coins from zero; only coinrespawn changes it, and countLabel shows it.
    ''' </summary>
    Dim coincountinteger As Integer

    ''' <summary>
    ''' Gives a random Left for the coin. Random.Next excludes its upper bound, so the default range
    ''' 0 to 567 yields 0 to 566, and equal bounds return MinNumber.
    ''' </summary>
    Public Function RandomNumberx(Optional ByVal MaxNumber As Integer = 567, _
        Optional ByVal MinNumber As Integer = 0) As Integer
        Dim Temp As Integer
        ' A fresh Random is built on each call, seeded from the millisecond part of the current
        ' time.
        Dim Obj As New Random(System.DateTime.Now.Millisecond)

        'This line ensures that your code will work even if 
        '  you inadvertently call it and make the Min higher
        '  than the Max.
        If MinNumber > MaxNumber Then _
            Temp = MinNumber : MinNumber = MaxNumber : _
            MaxNumber = Temp

        'Invokes the Next method of the Random object:  
        RandomNumberx = Obj.Next(MinNumber, MaxNumber)
    End Function
    ''' <summary>
    ''' Same as RandomNumberx but for Top. The default of 330 yields 0 to 329, and coinrespawn
    ''' always passes its own maximum.
    ''' </summary>
    Public Function RandomNumbery(Optional ByVal MaxNumber As Integer = 330, _
        Optional ByVal MinNumber As Integer = 0) As Integer
        Dim Temp As Integer
        Dim Obj As New Random(System.DateTime.Now.Millisecond)

        'This line ensures that your code will work even if 
        '  you inadvertently call it and make the Min higher
        '  than the Max.
        If MinNumber > MaxNumber Then _
            Temp = MinNumber : MinNumber = MaxNumber : _
            MaxNumber = Temp

        'Invokes the Next method of the Random object:  
        RandomNumbery = Obj.Next(MinNumber, MaxNumber)
    End Function

    Private Sub marioForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Starting the timer here begins the coin movement once the form has loaded. Nothing moves
        ' before Load.
        Timer1.Enabled = True

    End Sub

    Private Sub MenuItem2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem2.Click
        ' Closing the form also stops the timer's ticks.
        Me.Close()
    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' The direction flips before the coin moves. A coin that has reached an edge steps back
        ' inward on the same tick instead of going further out.
        If coinPictureBox.Top <= 0 Or coinPictureBox.Top >= ClientSize.Height - coinPictureBox.Height Then
            ' y flips when the coin touches the top or bottom edge. With ClientSize 608x399 and a
            ' 48x64 coin, the bottom limit is 399 - 64 = 335.
            y = -y
        End If
        If coinPictureBox.Left <= 0 Or coinPictureBox.Left >= ClientSize.Width - coinPictureBox.Width Then
            ' x flips at the left or right edge; the right limit is 608 - 48 = 560.
            x = -x
        End If

        ' Vertical and horizontal steps apply together, so the coin moves one pixel along each
        ' axis per tick.
        coinPictureBox.Top += y
        coinPictureBox.Left += x

        'coin collision
        If marioPictureBox.Left <= coinPictureBox.Left + coinPictureBox.Width And _
            coinPictureBox.Left <= marioPictureBox.Left + marioPictureBox.Width And _
            coinPictureBox.Top <= marioPictureBox.Top + marioPictureBox.Height And _
            marioPictureBox.Top <= coinPictureBox.Top + coinPictureBox.Height Then
            ' This is an inclusive rectangle overlap test, so touching edges count. With Mario at
            ' Left 100 and 64 wide, a coin at Left 164 satisfies 164 <= 164 and is collected.
            coinrespawn()
        End If
        ' This and the two checks below run after any respawn above, so they compare Mario with
        ' the coin's new position.
        If marioPictureBox.Top = coinPictureBox.Top + coinPictureBox.Height And _
        marioPictureBox.Left > coinPictureBox.Left And _
        marioPictureBox.Left < coinPictureBox.Left + coinPictureBox.Width Then
            ' This needs an exact pixel match on Top, which can happen because both sprites move
            ' in whole-pixel steps.
            coinrespawn()
        End If
        ' Matches only when the left edges are exactly equal and Mario's top lies strictly inside
        ' the coin's height.
        If marioPictureBox.Left = coinPictureBox.Left And _
            coinPictureBox.Top < marioPictureBox.Top And _
            marioPictureBox.Top < coinPictureBox.Top + coinPictureBox.Height Then
            coinrespawn()
        End If
        ' Matches when the tops line up exactly and Mario's left edge lies strictly inside the
        ' coin's width.
        If marioPictureBox.Top = coinPictureBox.Top And _
        marioPictureBox.Left > coinPictureBox.Left And _
        marioPictureBox.Left < coinPictureBox.Left + coinPictureBox.Width Then
            coinrespawn()
        End If

    End Sub

    Private Sub marioForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        ' Each key press moves Mario 3 pixels. Nothing clamps him to the client area, so he can
        ' leave it.
        Select Case e.KeyCode
            Case Keys.Right
                ' Marking the key as handled stops further default processing of the arrow key.
                e.Handled = True
                marioPictureBox.Left += 3
            Case Keys.Left
                e.Handled = True
                marioPictureBox.Left -= 3
            Case Keys.Up
                e.Handled = True
                marioPictureBox.Top -= 3
            Case Keys.Down
                e.Handled = True
                marioPictureBox.Top += 3
        End Select


    End Sub

    Private Sub coinrespawn()
        ' The label is updated before the coin moves, so the count shows the collection even if
        ' the new position overlaps Mario again.
        coincountinteger += 1
        countLabel.Text = "Coins:" + coincountinteger.ToString
        ' The new position stays inside the bounce limits used in Timer1_Tick.
        coinPictureBox.Left = RandomNumberx(ClientSize.Width - coinPictureBox.Width)
        ' If the client area is smaller than the coin, the maximum turns negative. The swap in
        ' RandomNumbery then makes the range run from that negative value up to 0.
        coinPictureBox.Top = RandomNumbery(ClientSize.Height - coinPictureBox.Height)


    End Sub

    ''' <summary>
    ''' Draws the coin as 4-pixel-wide vertical strokes in the picture box's own coordinates. The
    ''' strokes span x 0 to 48 and y 0 to 64, so the sprite is 48 wide and 64 tall.
    ''' </summary>
    Private Sub coinPictureBox_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles coinPictureBox.Paint

        ' Create graphics object for drawing.
        Dim myGraphics As Graphics = e.Graphics

        'Create pen.
        Dim Black As New Pen(Color.Black, 4)
        ' Every pen is 4 wide and centred on its line, so the stroke at x = 2 covers pixels 0 to 4
        ' and the columns tile with no gaps.
        Dim Yellow As New Pen(Color.Yellow, 4)
        Dim White As New Pen(Color.White, 4)


        '64x48
        myGraphics.DrawLine(Black, 2, 16, 2, 48)
        myGraphics.DrawLine(Black, 46, 16, 46, 48)
        myGraphics.DrawLine(Black, 6, 8, 6, 16)
        myGraphics.DrawLine(Yellow, 6, 16, 6, 48)
        myGraphics.DrawLine(Black, 6, 48, 6, 56)
        myGraphics.DrawLine(Black, 42, 8, 42, 16)
        myGraphics.DrawLine(Yellow, 42, 16, 42, 48)
        myGraphics.DrawLine(Black, 42, 48, 42, 56)
        myGraphics.DrawLine(Black, 10, 4, 10, 8)
        myGraphics.DrawLine(Yellow, 10, 8, 10, 56)
        myGraphics.DrawLine(Black, 10, 56, 10, 60)
        myGraphics.DrawLine(Black, 14, 4, 14, 8)
        myGraphics.DrawLine(Yellow, 14, 8, 14, 56)
        myGraphics.DrawLine(Black, 14, 56, 14, 60)
        myGraphics.DrawLine(Black, 34, 4, 34, 8)
        myGraphics.DrawLine(Yellow, 34, 8, 34, 56)
        myGraphics.DrawLine(Black, 34, 56, 34, 60)
        myGraphics.DrawLine(Black, 38, 4, 38, 8)
        myGraphics.DrawLine(Yellow, 38, 8, 38, 56)
        myGraphics.DrawLine(Black, 38, 56, 38, 60)
        myGraphics.DrawLine(Black, 18, 0, 18, 4)
        myGraphics.DrawLine(Yellow, 18, 4, 18, 16)
        ' Order matters: this white segment covers the middle of column 18. Later strokes paint
        ' over earlier ones wherever they overlap.
        myGraphics.DrawLine(White, 18, 16, 18, 48)
        myGraphics.DrawLine(Yellow, 18, 48, 18, 60)
        myGraphics.DrawLine(Black, 18, 60, 18, 64)
        myGraphics.DrawLine(Black, 30, 0, 30, 4)
        myGraphics.DrawLine(Yellow, 30, 4, 30, 16)
        myGraphics.DrawLine(Black, 30, 16, 30, 48)
        myGraphics.DrawLine(Yellow, 30, 48, 30, 60)
        myGraphics.DrawLine(Black, 30, 60, 30, 64)
        myGraphics.DrawLine(Black, 22, 0, 22, 4)
        myGraphics.DrawLine(Yellow, 22, 4, 22, 12)
        myGraphics.DrawLine(White, 22, 12, 22, 16)
        myGraphics.DrawLine(Yellow, 22, 16, 22, 48)
        myGraphics.DrawLine(Black, 22, 48, 22, 52)
        myGraphics.DrawLine(Yellow, 22, 52, 22, 60)
        myGraphics.DrawLine(Black, 22, 60, 22, 64)
        myGraphics.DrawLine(Black, 26, 0, 26, 4)
        myGraphics.DrawLine(Yellow, 26, 4, 26, 16)
        ' This overlaps the yellow stroke just above, which already covers y 4 to 16, and paints y
        ' 12 to 16 white.
        myGraphics.DrawLine(White, 26, 12, 26, 16)
        myGraphics.DrawLine(Yellow, 26, 16, 26, 48)
        myGraphics.DrawLine(Black, 26, 48, 26, 52)
        myGraphics.DrawLine(Yellow, 26, 52, 26, 60)
        myGraphics.DrawLine(Black, 26, 60, 26, 64)
        ' The pens are created on every paint, so they are disposed here at the end of each paint.
        Black.Dispose() : Yellow.Dispose() : White.Dispose()

    End Sub

    ''' <summary>
    ''' Draws Mario as 4-pixel-tall horizontal strokes in a 64 by 64 box. Each row is split into
    ''' colour runs that meet end to end.
    ''' </summary>
    Private Sub marioPictureBox_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles marioPictureBox.Paint

        Dim myGraphics As Graphics = e.Graphics

        ' Each stroke is centred on its y value, so the row at y = 4 fills y 2 to 6. GDI+ lines
        ' have flat caps by default, so a run ends exactly at its x endpoints.
        Dim Blue As New Pen(Color.Blue, 4)
        Dim Red As New Pen(Color.Red, 4)
        Dim PeachPuff As New Pen(Color.PeachPuff, 4)
        Dim White As New Pen(Color.White, 4)

        '64x64
        myGraphics.DrawLine(Red, 28, 4, 36, 4)
        myGraphics.DrawLine(Blue, 30, 8, 34, 8)
        myGraphics.DrawLine(Blue, 12, 12, 52, 12)
        myGraphics.DrawLine(Blue, 8, 16, 12, 16)
        myGraphics.DrawLine(PeachPuff, 12, 16, 52, 16)
        myGraphics.DrawLine(Blue, 52, 16, 56, 16)
        myGraphics.DrawLine(Blue, 8, 20, 12, 20)
        myGraphics.DrawLine(PeachPuff, 12, 20, 20, 20)
        myGraphics.DrawLine(White, 20, 20, 28, 20)
        myGraphics.DrawLine(PeachPuff, 28, 20, 36, 20)
        myGraphics.DrawLine(White, 36, 20, 44, 20)
        myGraphics.DrawLine(PeachPuff, 44, 20, 52, 20)
        myGraphics.DrawLine(Blue, 52, 20, 56, 20)
        myGraphics.DrawLine(Blue, 8, 24, 12, 24)
        myGraphics.DrawLine(PeachPuff, 12, 24, 20, 24)
        myGraphics.DrawLine(White, 20, 24, 24, 24)
        myGraphics.DrawLine(Blue, 24, 24, 28, 24)
        myGraphics.DrawLine(PeachPuff, 28, 24, 36, 24)
        myGraphics.DrawLine(White, 36, 24, 40, 24)
        myGraphics.DrawLine(Blue, 40, 24, 44, 24)
        myGraphics.DrawLine(PeachPuff, 44, 24, 52, 24)
        myGraphics.DrawLine(Blue, 52, 24, 56, 24)
        myGraphics.DrawLine(Blue, 8, 28, 12, 28)
        myGraphics.DrawLine(PeachPuff, 12, 28, 52, 28)
        myGraphics.DrawLine(Blue, 52, 28, 56, 28)
        myGraphics.DrawLine(Blue, 8, 32, 12, 32)
        myGraphics.DrawLine(PeachPuff, 12, 32, 24, 32)
        myGraphics.DrawLine(Red, 24, 32, 40, 32)
        myGraphics.DrawLine(PeachPuff, 40, 32, 52, 32)
        myGraphics.DrawLine(Blue, 52, 32, 56, 32)
        myGraphics.DrawLine(Blue, 12, 36, 52, 36)
        ' Rows 40 to 44 reach x 4 and x 0, and up to 60 and 64 on the right. Together they form
        ' the widest part of the sprite.
        myGraphics.DrawLine(Blue, 4, 40, 12, 40)
        myGraphics.DrawLine(Red, 12, 40, 52, 40)
        myGraphics.DrawLine(Blue, 52, 40, 60, 40)
        myGraphics.DrawLine(PeachPuff, 0, 44, 8, 44)
        myGraphics.DrawLine(Blue, 8, 44, 12, 44)
        myGraphics.DrawLine(Red, 12, 44, 28, 44)
        myGraphics.DrawLine(White, 28, 44, 36, 44)
        myGraphics.DrawLine(Red, 36, 44, 52, 44)
        myGraphics.DrawLine(Blue, 52, 44, 56, 44)
        myGraphics.DrawLine(PeachPuff, 56, 44, 64, 44)
        myGraphics.DrawLine(Blue, 8, 48, 12, 48)
        myGraphics.DrawLine(Red, 12, 48, 52, 48)
        myGraphics.DrawLine(Blue, 52, 48, 56, 48)
        myGraphics.DrawLine(Blue, 12, 52, 52, 52)
        ' The two runs at y 56 leave x 24 to 40 unpainted, which leaves a gap between the two
        ' lower runs.
        myGraphics.DrawLine(Blue, 16, 56, 24, 56)
        myGraphics.DrawLine(Blue, 40, 56, 48, 56)
        myGraphics.DrawLine(Blue, 12, 60, 28, 60)
        myGraphics.DrawLine(Blue, 36, 60, 52, 60)
        ' All four pens are disposed after the last stroke, because new ones are built on every
        ' paint.
        Blue.Dispose() : Red.Dispose() : PeachPuff.Dispose() : White.Dispose()

    End Sub

    
End Class
End Namespace
