Imports System.IO
Imports System.Reflection

' Drives Form1 as a user does: menu items by PerformClick, keys, wheel and mouse through the
' controls' own On... raisers, dialogs and message boxes answered with real X input (xdotool).
Public Class Form1Tests
    Implements IDisposable

    ''' <summary>
    ''' xUnit builds a new instance of this class for every Fact, so each test gets its own freshly
    ''' created Form1 and its own folder, and Dispose tears both down afterwards.
    ''' </summary>
    Private ReadOnly form As New Form1()
    ''' <summary>
    ''' A randomly named folder under the temp path holds the maps and files each test writes, and
    ''' FullName gives the absolute path that Map builds on.
    ''' </summary>
    Private ReadOnly dir As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())).FullName

    Public Sub New()
        ' Manual placement pins the window at (100, 100), which the drag test counts from when it
        ' expects (110, 95).
        form.StartPosition = FormStartPosition.Manual
        form.Location = New Point(100, 100)
        ' The file dialog opens in the test folder, and Show plus DoEvents let the window come up
        ' and handle its pending messages before any test acts on it.
        form.OpenFileDialog1.InitialDirectory = dir
        form.Show()
        Application.DoEvents()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        form.Dispose()
        ' The form is disposed first, then the folder is deleted recursively along with every map
        ' a test saved.
        Directory.Delete(dir, True)
    End Sub

    ' Starts a user who waits for the window titled title, then types and presses keys in it.
    Private Shared Function Answer(title As String, input As String) As Process
        ' The shell loop retries every 0.1 s until xdotool finds a visible window whose name
        ' matches title exactly and has focused it, waits half a second more, then runs input as
        ' xdotool arguments; Answer("Select Image", "key Escape") ends with "xdotool key Escape".
        ' The process runs beside the test, so it can answer a modal window while this thread is
        ' blocked showing it.
        Return Process.Start("sh", "-c ""until xdotool search --onlyvisible --name '^" & title & "$' windowfocus --sync; do sleep 0.1; done; sleep 0.5; xdotool " & input & """")
    End Function

    ' Chooses file in the Load Map... dialog, or cancels it when file is Nothing, and answers the
    ' message box that follows a failed load. Returns whether that message box was shown.
    Private Function LoadMap(file As String) As Boolean
        ' Started before the click, this watcher waits for a message box titled GEOInfoTool and
        ' acts only if such a window appears.
        Dim failure As Process = Answer("GEOInfoTool", "key Return")
        ' A cancel presses Escape; otherwise the path is typed into the dialog and Return is
        ' chained after it through the shell's &&.
        Using user As Process = Answer("Select Image", If(file Is Nothing, "key Escape", "type '" & file & "' && xdotool key Return"))
            ' The click runs on the test thread, which is why both answering processes must
            ' already be running.
            form.LoadMapToolStripMenuItem.PerformClick()
            Assert.True(user.WaitForExit(5000))
        End Using
        ' If the watcher has not finished one second after the dialog closes, no box came, and it
        ' is killed so it cannot answer a window in a later test.
        Dim shown As Boolean = failure.WaitForExit(1000)
        If Not shown Then failure.Kill()
        Return shown
    End Function

    Private Function Map(name As String, width As Integer, height As Integer) As String
        Dim file As String = Path.Combine(dir, name)
        ' A blank bitmap of the requested size is saved as JPEG when the name ends in ".jpg" and
        ' as PNG otherwise, so Map("map.jpg", 400, 300) gives a 400 by 300 JPEG in the test
        ' folder.
        Using b As New Bitmap(width, height)
            b.Save(file, If(name.EndsWith(".jpg"), Imaging.ImageFormat.Jpeg, Imaging.ImageFormat.Png))
        End Using
        Return file
    End Function

    Private Shared Sub Raise(target As Control, raiser As String, e As EventArgs)
        ' Looks up the protected On... raiser by name on Control and invokes it on target, so the
        ' overrides and handlers of the actual control run as if Windows had delivered the event.
        GetType(Control).GetMethod(raiser, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(target, {e})
    End Sub

    Private Shared Function Wheel(delta As Integer) As MouseEventArgs
        ' One wheel notch is 120, negative for rolling down, reported with no button pressed at
        ' point (10, 10).
        Return New MouseEventArgs(MouseButtons.None, 0, 10, 10, delta)
    End Function

    <Fact>
    Public Sub LoadMapShowsTheImageAtItsSize()
        Dim file As String = Map("map.png", 400, 300)
        Assert.False(LoadMap(file))

        Dim first As Image = form.PictureBox1.Image
        Assert.NotNull(first)
        ' The window takes the image's own pixel size.
        Assert.Equal(New Size(400, 300), form.Size)

        ' Loading again releases the map shown before.
        Assert.False(LoadMap(file))
        Assert.NotSame(first, form.PictureBox1.Image)
        ' Width on a disposed GDI+ image throws ArgumentException, which shows the first map was
        ' disposed when the second replaced it.
        Assert.Throws(Of ArgumentException)(Function() first.Width)
    End Sub

    <Fact>
    Public Sub LoadMapReportsANonImageAndCancelChangesNothing()
        Dim before As Size = form.Size
        Dim file As String = Path.Combine(dir, "notes.txt")
        IO.File.WriteAllText(file, "not an image")

        ' The text file fails to load and brings up the message box, while cancelling the dialog
        ' brings up none.
        Assert.True(LoadMap(file))
        Assert.False(LoadMap(Nothing))

        ' Neither attempt may leave an image, resize the window or close it.
        Assert.Null(form.PictureBox1.Image)
        Assert.Equal(before, form.Size)
        Assert.True(form.Visible)
    End Sub

    <Fact>
    Public Sub StartShowsTheOverlayAndExitEndsTheProgram()
        Dim shown As Form1 = Nothing, visible As Boolean, topMost As Boolean
        ' The timer ticks half a second into the message loop that Run starts and stops itself
        ' first so it acts once: it finds the Form1 the application opened, records its visibility
        ' and TopMost while it is still alive, and clicks Exit.
        Dim timer As New Timer With {.Interval = 500}
        AddHandler timer.Tick, Sub()
                                   timer.Stop()
                                   shown = Application.OpenForms.OfType(Of Form1)().Single(Function(f) f IsNot form)
                                   visible = shown.Visible And shown.Button1.Visible And shown.Button2.Visible
                                   topMost = shown.TopMost
                                   shown.ExitToolStripMenuItem.PerformClick()
                               End Sub
        timer.Start()

        ' Run blocks until the application ends, which only the Exit click inside the tick brings
        ' about; afterwards the started form must be disposed.
        Call New My.MyApplication().Run({})

        Assert.Equal("GEO-Info Tool", shown.Text)
        Assert.Equal(Color.Black, shown.BackColor)
        Assert.True(visible And topMost)
        Assert.Equal({"&Load Map...", "Keep &window on top", "Keep A&spect", "&Help...", "&About...", "&Exit"},
                     shown.ContextMenuStrip1.Items.OfType(Of ToolStripMenuItem)().Select(Function(i) i.Text))
        Assert.True(shown.IsDisposed)
    End Sub

    <Fact>
    Public Sub DragAndArrowKeysMoveTheWindow()
        Cursor.Position = New Point(300, 300)
        ' The cursor moves by (10, -5) between the press and the move, and so do the event points,
        ' so the window is expected to shift from (100, 100) to (110, 95).
        Raise(form.PictureBox1, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, 200, 200, 0))
        Cursor.Position = New Point(310, 295)
        Raise(form.PictureBox1, "OnMouseMove", New MouseEventArgs(MouseButtons.Left, 0, 210, 195, 0))
        Assert.Equal(New Point(110, 95), form.Location)

        ' Each arrow key, raised on release, nudges the window one pixel in its direction.
        For Each move In {(Keys.Left, -1, 0), (Keys.Right, 1, 0), (Keys.Up, 0, -1), (Keys.Down, 0, 1)}
            Dim before As Point = form.Location
            Raise(form, "OnKeyUp", New KeyEventArgs(move.Item1))
            Assert.Equal(New Point(before.X + move.Item2, before.Y + move.Item3), form.Location)
        Next
    End Sub

    <Fact>
    Public Sub WheelFadesAndCtrlHidesUntilReleased()
        ' One notch down lowers opacity from 1 to 0.9, compared to two decimal places.
        Raise(form.PictureBox1, "OnMouseWheel", Wheel(-120))
        Assert.Equal(0.9, form.Opacity, 2)

        ' Pressing Ctrl arrives as key code ControlKey with the Control modifier set; it hides the
        ' window fully, and releasing it restores the opacity set before.
        Raise(form, "OnKeyDown", New KeyEventArgs(Keys.ControlKey Or Keys.Control))
        Assert.Equal(0, form.Opacity)
        Raise(form, "OnKeyUp", New KeyEventArgs(Keys.ControlKey))
        Assert.Equal(0.9, form.Opacity, 2)

        Raise(form.PictureBox1, "OnMouseWheel", Wheel(120))
        Assert.Equal(1, form.Opacity, 2)
    End Sub

    <Fact>
    Public Sub ShiftWheelZoomsTheMapBetweenHalfAndFullSize()
        Dim before As Size = form.Size
        ' Without a map, Shift with a notch down changes neither the size nor the opacity, so the
        ' held Shift keeps the wheel from fading.
        Raise(form, "OnKeyDown", New KeyEventArgs(Keys.ShiftKey Or Keys.Shift))
        Raise(form.PictureBox1, "OnMouseWheel", Wheel(-120))
        Assert.Equal(before, form.Size)
        Assert.Equal(1, form.Opacity)

        LoadMap(Map("map.jpg", 400, 300))
        Raise(form, "OnKeyDown", New KeyEventArgs(Keys.ShiftKey Or Keys.Shift))
        ' With a 400 by 300 map, one notch down halves the window to 200 by 150 and one notch up
        ' restores full size; Shift stays held between the two notches since no key-up is raised.
        Raise(form.PictureBox1, "OnMouseWheel", Wheel(-120))
        Assert.Equal(New Size(200, 150), form.Size)
        Raise(form.PictureBox1, "OnMouseWheel", Wheel(120))
        Assert.Equal(New Size(400, 300), form.Size)

        ' A map loaded while zoomed out opens at full size, and the next notch down halves it.
        Raise(form.PictureBox1, "OnMouseWheel", Wheel(-120))
        LoadMap(Map("map.png", 400, 300))
        Assert.Equal(New Size(400, 300), form.Size)
        Raise(form, "OnKeyDown", New KeyEventArgs(Keys.ShiftKey Or Keys.Shift))
        Raise(form.PictureBox1, "OnMouseWheel", Wheel(-120))
        Assert.Equal(New Size(200, 150), form.Size)
    End Sub

    ' The corners of the image as Zoom draws it in the picture box.
    Private Function DrawnImage() As Rectangle
        Dim box As Size = form.PictureBox1.Size
        ' The scale is the smaller of the two box-to-image ratios for the 400 by 100 map the
        ' aspect test loads, and the drawn image is centred; a 300 by 460 box gives scale 0.75, a
        ' 300 by 75 image, and top (460 - 75) \ 2 = 192.
        Dim scale As Double = Math.Min(box.Width / 400, box.Height / 100)
        Dim drawn As New Size(CInt(400 * scale), CInt(100 * scale))
        Return New Rectangle((box.Width - drawn.Width) \ 2, (box.Height - drawn.Height) \ 2, drawn.Width, drawn.Height)
    End Function

    <Fact>
    Public Sub KeepAspectTogglesTheModeAndPlacesTheCornerButtons()
        LoadMap(Map("map.png", 400, 100))
        ' A square window around a 4:1 map leaves empty bands above and below the image in Zoom
        ' mode, so the two button placements differ.
        form.Size = New Size(400, 400)

        ' Keep Aspect starts checked, so the first click switches to stretching, where the buttons
        ' sit 12 pixels inside the picture box's top-left and bottom-right corners.
        form.KeepAspectToolStripMenuItem.PerformClick()
        Assert.Equal(PictureBoxSizeMode.StretchImage, form.PictureBox1.SizeMode)
        Assert.False(form.KeepAspectToolStripMenuItem.Checked)
        Assert.Equal(New Point(12, 12), form.Button1.Location)
        Assert.Equal(New Point(form.PictureBox1.Width - 12, form.PictureBox1.Height - 12), New Point(form.Button2.Right, form.Button2.Bottom))

        form.KeepAspectToolStripMenuItem.PerformClick()
        Assert.Equal(PictureBoxSizeMode.Zoom, form.PictureBox1.SizeMode)
        Assert.True(form.KeepAspectToolStripMenuItem.Checked)
        ' Back in Zoom, the buttons must sit 12 pixels inside the drawn image's corners, within a
        ' pixel for rounding, both at the current size and after resizing to 300 by 500.
        For Each size In {form.Size, New Size(300, 500)}
            form.Size = size
            Dim image As Rectangle = DrawnImage()
            Assert.InRange(form.Button1.Left - image.Left - 12, -1, 1)
            Assert.InRange(form.Button1.Top - image.Top - 12, -1, 1)
            Assert.InRange(image.Right - form.Button2.Right - 12, -1, 1)
            Assert.InRange(image.Bottom - form.Button2.Bottom - 12, -1, 1)
        Next
    End Sub

    <Fact>
    Public Sub KeepWindowOnTopTogglesTopMost()
        ' The option starts on, so one click clears TopMost and the check mark together and a
        ' second click sets both again.
        form.KeepWindowOnTopToolStripMenuItem.PerformClick()
        Assert.False(form.TopMost Or form.KeepWindowOnTopToolStripMenuItem.Checked)
        form.KeepWindowOnTopToolStripMenuItem.PerformClick()
        Assert.True(form.TopMost And form.KeepWindowOnTopToolStripMenuItem.Checked)
    End Sub

    <Fact>
    Public Sub HelpOpensAgainAfterItIsClosed()
        ' Two rounds check that closing the help window does not stop the menu from opening it
        ' again, and Single requires exactly one open Help window each time.
        For i As Integer = 1 To 2
            form.HelpToolStripMenuItem.PerformClick()
            Dim window As Help = Application.OpenForms.OfType(Of Help)().Single()
            Assert.True(window.Visible)
            Assert.Contains("GEO-Info Tool", window.Text)
            window.Close()
        Next
    End Sub

    <Fact>
    Public Sub AboutShowsTheProductBox()
        ' The about box must appear under this exact title; the helper presses Return to close it,
        ' and its exit within five seconds proves the box was found.
        Using user As Process = Answer("GEO-Info Tool about...", "key Return")
            form.AboutToolStripMenuItem.PerformClick()
            Assert.True(user.WaitForExit(5000))
        End Using
    End Sub

    <Fact>
    Public Sub CornerButtonsClickTheWindowBeneathAtTheMapCorners()
        Dim clicks As New List(Of String)
        ' A plain window behind the tool records each mouse press and release in screen
        ' coordinates.
        Using beneath As New Form With {.StartPosition = FormStartPosition.Manual, .Bounds = New Rectangle(50, 50, 700, 600)}
            AddHandler beneath.MouseDown, Sub(s, e) clicks.Add("down " & beneath.PointToScreen(e.Location).ToString())
            AddHandler beneath.MouseUp, Sub(s, e) clicks.Add("up " & beneath.PointToScreen(e.Location).ToString())
            beneath.Show()
            form.BringToFront()
            ' Without a map the first corner button must do nothing: the cursor stays at (20, 20)
            ' and no click reaches the window beneath.
            Cursor.Position = New Point(20, 20)
            form.Button1.PerformClick()
            Assert.Equal(New Point(20, 20), Cursor.Position)
            Assert.Empty(clicks)

            LoadMap(Map("map.png", 400, 300))
            ' pdifW is half the difference between window and client width, and pdifH the full
            ' height difference; the expected points just outside each map corner are built from
            ' them and the button positions.
            Dim pdifW As Double = (form.Width - form.ClientRectangle.Width) / 2
            Dim pdifH As Double = form.Height - form.ClientRectangle.Height
            Dim b1 As Button = form.Button1, b2 As Button = form.Button2
            For Each corner In {(b1, New Point(pdifW + form.Left + b1.Left - 12, form.Top + b1.Top + 12 - pdifW)),
                                (b2, New Point(pdifW + form.Left + b2.Right + 11, form.Top + b2.Top + b2.Height + 11 + pdifH - pdifW))}
                clicks.Clear()
                corner.Item1.PerformClick()
                ' Pumping messages for half a second lets the press and release reach the window
                ' beneath before they are checked.
                Dim until As Date = Now.AddMilliseconds(500)
                Do While Now < until
                    Application.DoEvents()
                Loop
                ' Each button must leave the cursor at its corner point, deliver exactly one press
                ' and then one release there to the window beneath, and keep the tool visible.
                Assert.Equal(corner.Item2, Cursor.Position)
                Assert.Equal({"down " & corner.Item2.ToString(), "up " & corner.Item2.ToString()}, clicks)
                Assert.True(form.Visible)
            Next
        End Using
    End Sub
End Class
