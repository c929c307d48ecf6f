''' <summary>
''' Shows a loaded map image as a movable, semi-transparent overlay window and passes clicks through
''' it at the corners of the image. Loading sets the shared bitmap and sizes the form to it. Resize
''' then places Button1 and Button2 at the top-left and bottom-right of the drawn image. Clicking
''' either button hides the form, moves the cursor to a computed screen point and synthesizes a left
''' click, so the window underneath receives it. Mouse drag, arrow keys, the wheel and Ctrl or Shift
''' state move, fade, hide or halve the overlay, using the shiftDown, ctrlDown, zoom and oldopacity
''' fields.
''' </summary>
Public Class Form1
    Private shiftDown As Boolean = False
    Private ctrlDown As Boolean = False
    Private imagefile As Bitmap
    ''' <summary>
    ''' True while the form is at half the image size, so Shift+wheel toggles between only two
    ''' sizes.
    ''' </summary>
    Private zoom As Boolean = False
    ''' <summary>
    ''' Opacity to restore when Ctrl is released, since holding Ctrl sets opacity to 0.
    ''' </summary>
    Private oldopacity As Double = Me.Opacity
    Private oldmousepos As Point
    ''' <summary>
    ''' Set while the file dialog is open and until Timer1 ticks; MouseMove ignores drags meanwhile.
    ''' </summary>
    Private fileopening As Boolean

    ''' <summary>
    ''' Win32 mouse_event: flags select the button and direction, and cButtons carries the X button
    ''' number for the X flags.
    ''' </summary>
    Public Declare Sub mouse_event Lib "user32.dll" (ByVal dwFlags As Int32, ByVal dx As Int32, ByVal dy As Int32, ByVal cButtons As Int32, ByVal dwExtraInfo As Int32)

    Private Sub LoadMapToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LoadMapToolStripMenuItem.Click
        ' Raised before the dialog so pointer motion during and just after the dialog cannot drag
        ' the form.
        fileopening = True
        Dim result As DialogResult = OpenFileDialog1.ShowDialog(Me)
        If result = Windows.Forms.DialogResult.Cancel Then
            fileopening = False
            Exit Sub

        End If

        Try
            Dim oldimage As Image = PictureBox1.Image
            imagefile = Bitmap.FromFile(OpenFileDialog1.FileName)


            ' The picture box shows the same bitmap, whose pixel size resizing and button placement
            ' read. The previous map is released.
            PictureBox1.Image = imagefile
            If oldimage IsNot Nothing Then oldimage.Dispose()
            Width = imagefile.Width
            Height = imagefile.Height
            ' A new map always starts at full size, so a half-size state from the previous map is
            ' dropped.
            zoom = False


        Catch ex As Exception
            MsgBox("Failed to open Image: " + vbCrLf + ex.Message)
        End Try

        ' Runs after success or failure (not cancel); the timer's tick clears fileopening.
        Timer1.Enabled = True
    End Sub

    '! funcs/subs
    Private Sub Mouse_Click(ByVal button As Integer, ByVal state As String)
        ' Maps 1 to 5 onto left, right, middle, X1 and X2 using the Win32 down/up flags; any state
        ' other than "down" sends up, and other button numbers do nothing.
        Select Case button
            Case 1
                If state = "down" Then
                    mouse_event(&H2, 0, 0, 0, 0)
                Else
                    mouse_event(&H4, 0, 0, 0, 0)
                End If
            Case 2
                If state = "down" Then
                    mouse_event(&H8, 0, 0, 0, 0)
                Else
                    mouse_event(&H10, 0, 0, 0, 0)
                End If
            Case 3
                If state = "down" Then
                    mouse_event(&H20, 0, 0, 0, 0)
                Else
                    mouse_event(&H40, 0, 0, 0, 0)
                End If
            Case 4
                If state = "down" Then
                    mouse_event(&H80, 0, 0, 1, 0)
                Else
                    mouse_event(&H100, 0, 0, 1, 0)
                End If
            Case 5
                If state = "down" Then
                    mouse_event(&H80, 0, 0, 2, 0)
                Else
                    mouse_event(&H100, 0, 0, 2, 0)
                End If
            Case Else

        End Select
    End Sub
    '* subs, events and funcs

    Private Sub ExitToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitToolStripMenuItem.Click
        Me.Close()
    End Sub

    Private Sub PictureBox1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseDown
        ' Screen coordinates are stored because the picture box moves with the form during a drag.
        If e.Button = Windows.Forms.MouseButtons.Left Then oldmousepos = MousePosition
    End Sub

    Private Sub PictureBox1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseMove
        If fileopening Then Exit Sub

        Dim newmousepos As Point = MousePosition
        If e.Button = Windows.Forms.MouseButtons.Left Then
            ' Moves the form by the cursor's screen delta: from (500,300) to (510,295) shifts it
            ' right 10 and up 5.
            Me.Left -= (oldmousepos.X - newmousepos.X)
            Me.Top -= (oldmousepos.Y - newmousepos.Y)
            oldmousepos = newmousepos
        End If
    End Sub

    Private Sub Form1_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Pressing Shift returns early, so Ctrl+Shift never hides the form.
        If e.Shift Then
            shiftDown = True
            Exit Sub
        Else
            shiftDown = False
            If e.Control Then ctrlDown = True

        End If

        ' The Opacity > 0 check keeps key auto-repeat from overwriting oldopacity with 0.
        If e.Control And Me.Opacity > 0 Then
            oldopacity = Me.Opacity
            Me.Opacity = 0
        End If
    End Sub

    Private Sub Form1_KeyUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp

        If e.Shift = False Then
            shiftDown = False
        End If

        ' Releasing Ctrl restores the saved opacity and skips the arrow handling for this key.
        If e.Control = False And ctrlDown Then
            ctrlDown = False
            Me.Opacity = oldopacity
            Exit Sub
        End If

        ' Arrows nudge the form one pixel per key release, not per repeat.
        If e.KeyCode = Keys.Up Then
            Me.Top -= 1
        End If

        If e.KeyCode = Keys.Down Then
            Me.Top += 1
        End If

        If e.KeyCode = Keys.Left Then
            Me.Left -= 1
        End If

        If e.KeyCode = Keys.Right Then
            Me.Left += 1
        End If

    End Sub

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Help.Icon = Me.Icon

        Me.TopLevel = True
        Me.TopMost = True
    End Sub

    Private Sub PictureBox1_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseWheel, Me.MouseWheel

        ' Without Shift, each wheel event moves opacity one 0.1 step, down for negative Delta and
        ' up for positive.
        If shiftDown = False Then
            If e.Delta < 0 Then
                If Me.Opacity > 0 Then
                    Me.Opacity -= 0.1

                End If
            ElseIf e.Delta > 0 Then
                If Me.Opacity < 1 Then
                    Me.Opacity += 0.1
                End If
            End If
        Else 'shiftdown

            If imagefile Is Nothing Then Exit Sub

            ' Halving assigns a Double to an Integer property with banker's rounding: width 801
            ' gives 400.5, stored as 400.
            If zoom = False And e.Delta < 0 Then

                Me.Width = (imagefile.Width / 2)
                Me.Height = (imagefile.Height / 2)

                zoom = True
            ElseIf zoom = True And e.Delta > 0 Then
                Me.Width = imagefile.Width
                Me.Height = imagefile.Height

                zoom = False
            End If

        End If
    End Sub


    Private Sub KeepAspectToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles KeepAspectToolStripMenuItem.Click
        If PictureBox1.SizeMode = PictureBoxSizeMode.Zoom Then
            PictureBox1.SizeMode = PictureBoxSizeMode.StretchImage
            KeepAspectToolStripMenuItem.Checked = False
            ' Re-places the buttons, since the drawn image rectangle differs between Zoom and
            ' StretchImage.
            Form1_Resize(Me, Nothing)
        Else
            PictureBox1.SizeMode = PictureBoxSizeMode.Zoom
            KeepAspectToolStripMenuItem.Checked = True

            Form1_Resize(Me, Nothing)
        End If
    End Sub


    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        If PictureBox1.Image Is Nothing Then Exit Sub

        Dim px As Integer
        Dim py As Integer
        Dim imaspectH As Double
        Dim imaspectW As Double

        ' Half the difference between outer and client width, used as the border thickness.
        ' Left=100, Top=50 and a difference of 16 give pdifW=8; with Button1.Left=Top=12, the
        ' click lands at (108, 66).
        Dim pdifW As Double = (Width - Me.ClientRectangle.Width) / 2
        imaspectW = imagefile.Width / (imagefile.Height / PictureBox1.Height)
        imaspectH = imagefile.Height / (imagefile.Width / PictureBox1.Width)


        If imaspectW > PictureBox1.Height Then imaspectW = PictureBox1.Height
        If imaspectH > PictureBox1.Width Then imaspectH = PictureBox1.Width

        If imaspectW < 0 Then imaspectW = 0
        If imaspectH < 0 Then imaspectH = 0


        imaspectW = PictureBox1.Width / 2 - imaspectW / 2
        imaspectH = PictureBox1.Height / 2 - imaspectH / 2

        px = pdifW + Left + Me.Button1.Left - 12
        py = Top + Me.Button1.Top + 12 - pdifW

        Cursor.Position = New Point(px, py)
        ' Hiding first makes the synthesized click hit the window beneath rather than this form.
        Me.Visible = False

        Mouse_Click(1, "down")
        System.Threading.Thread.Sleep(50)
        Mouse_Click(1, "up")
        ' Lets pending messages run and waits before showing the form again, so the click is
        ' processed while the overlay is hidden.
        System.Windows.Forms.Application.DoEvents()
        System.Threading.Thread.Sleep(100)

        Me.Visible = True

    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        If PictureBox1.Image Is Nothing Then Exit Sub

        Dim px As Integer
        Dim py As Integer
        Dim imaspectH As Double
        Dim imaspectW As Double

        ' pdifH is the full height difference (title bar and borders), while pdifW is half the
        ' width difference.
        Dim pdifW As Double = (Width - Me.ClientRectangle.Width) / 2
        Dim pdifH As Double = (Height - Me.ClientRectangle.Height)

        imaspectW = imagefile.Width / (imagefile.Height / PictureBox1.Height)
        imaspectH = imagefile.Height / (imagefile.Width / PictureBox1.Width)


        If imaspectW > PictureBox1.Height Then imaspectW = PictureBox1.Height
        If imaspectH > PictureBox1.Width Then imaspectH = PictureBox1.Width

        imaspectW = PictureBox1.Width / 2 + imaspectW / 2
        imaspectH = PictureBox1.Height / 2 + imaspectH / 2

        ' Targets 11 pixels past Button2's bottom-right corner, converted from client to screen
        ' coordinates.
        py = Top + Me.Button2.Top + Button2.Height + 11 + pdifH - pdifW
        px = pdifW + Left + Me.Button2.Right + 11

        Cursor.Position = New Point(px, py)

        Me.Visible = False
        Mouse_Click(1, "down")
        System.Threading.Thread.Sleep(50)
        Mouse_Click(1, "up")
        System.Windows.Forms.Application.DoEvents()
        System.Threading.Thread.Sleep(100)


        Me.Visible = True

    End Sub

    Private Sub KeepWindowOnTopToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles KeepWindowOnTopToolStripMenuItem.Click
        If Me.TopMost = True Then
            Me.TopMost = False
            KeepWindowOnTopToolStripMenuItem.Checked = False
        Else
            Me.TopLevel = True
            Me.TopMost = True
            KeepWindowOnTopToolStripMenuItem.Checked = True
        End If
    End Sub

    Private Sub Form1_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize

        If PictureBox1.Image Is Nothing Then Exit Sub

        Dim imaspectH As Double
        Dim imaspectW As Double

        ' Image width scaled to the box height and image height scaled to the box width, clamped
        ' to the box, give the Zoom-mode drawn size. An 800x400 image in a 400x400 box gives width
        ' 800 clamped to 400 and height 200.
        imaspectW = imagefile.Width / (imagefile.Height / PictureBox1.Height)
        imaspectH = imagefile.Height / (imagefile.Width / PictureBox1.Width)


        If imaspectH > PictureBox1.Height Then imaspectH = PictureBox1.Height
        If imaspectW > PictureBox1.Width Then imaspectW = PictureBox1.Width


        ' In that 800x400 case, Button1 goes to (12, 112), 12 pixels inside the centred image's
        ' top-left corner. Button2 goes 12 pixels inside its bottom-right corner.
        If KeepAspectToolStripMenuItem.Checked Then
            Button1.Left = PictureBox1.Width / 2 - imaspectW / 2 + 12
            Button1.Top = PictureBox1.Height / 2 - imaspectH / 2 + 12
            Button2.Left = PictureBox1.Width / 2 + imaspectW / 2 - 12 - Button2.Width
            Button2.Top = PictureBox1.Height / 2 + imaspectH / 2 - 12 - Button2.Height
        Else
            Button1.Left = PictureBox1.Left + 12
            Button1.Top = PictureBox1.Top + 12
            Button2.Left = PictureBox1.Width - 12 - Button2.Width
            Button2.Top = PictureBox1.Bottom - 12 - Button2.Height
        End If

    End Sub

    Private Sub AboutToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AboutToolStripMenuItem.Click
        MsgBox("GEO-Info Tool V1.0 (C) 2014 Example Labs", MsgBoxStyle.Information, "GEO-Info Tool about...")
    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' The first tick after loading re-enables dragging.
        fileopening = False
    End Sub

    Private Sub HelpToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HelpToolStripMenuItem.Click
        Help.Show(Me)
    End Sub
End Class
