''' <summary>
''' Drives the real PictureRotatorForm through its menus, its PictureBox and its dialogs: one test for each
''' job in shared/jobs.md, then the error paths that those jobs rest on.
''' </summary>
Public Class PictureRotatorFormTests
    Implements IDisposable

    ''' <summary>
    ''' Deleted both in the constructor and in Dispose. xUnit builds a new instance for each test,
    ''' so every test starts with no saved settings and leaves none behind.
    ''' </summary>
    Private ReadOnly SettingsPath As String = Path.Combine(Application.StartupPath, "settings.dat")
    ''' <summary>
    ''' Each instance gets its own folder under the temp path, named by a new Guid, so picture files
    ''' never clash between tests. Dispose removes the folder recursively.
    ''' </summary>
    Private ReadOnly PictureFolder As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString())
    Private MainForm As PictureRotatorForm
    ''' <summary>
    ''' Set only by the ten-second timeout in WhenDialogOpens. It is checked last in Dispose, so the
    ''' form, the file and the folder are still cleaned up before the failure is reported.
    ''' </summary>
    Private DialogLeftOpen As Boolean

    Public Sub New()
        File.Delete(SettingsPath)
        Directory.CreateDirectory(PictureFolder)
        MainForm = StartForm()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        MainForm.Dispose()
        File.Delete(SettingsPath)
        Directory.Delete(PictureFolder, True)
        Assert.False(DialogLeftOpen, "a dialog stayed open and was closed by the test")
    End Sub

    Private Shared Function StartForm() As PictureRotatorForm
        Dim form As New PictureRotatorForm()
        form.Show()
        ' Pumps the pending messages so the form is shown and laid out before a test reads its
        ' controls or menus.
        Application.DoEvents()
        Return form
    End Function

    Private ReadOnly Property Picture As PictureBox
        Get
            ' Assumes the PictureBox is the form's first control. CType throws
            ' InvalidCastException if another control comes first.
            Return CType(MainForm.Controls(0), PictureBox)
        End Get
    End Property

    Private Function MenuItem(ParamArray indexes() As Integer) As MenuItem
        Dim items As Menu = MainForm.Menu
        For Each index In indexes
            ' Walks down by position. For example, (1, 4, 2) is the third child of the fifth item
            ' of the second top-level menu.
            items = items.MenuItems(index)
        Next
        Return CType(items, MenuItem)
    End Function

    Private Function Checks(ParamArray indexes() As Integer) As Boolean()
        Dim parent = MenuItem(indexes)
        ' Separator items, whose text is "-", are skipped. The Checked flags of the first three
        ' real children come back in menu order, so {True, False, False} means only the first one
        ' is ticked.
        Return (From item As MenuItem In parent.MenuItems Where item.Text <> "-" Take 3 Select item.Checked).ToArray()
    End Function

    ''' <summary>Reaches a Friend control of the form, such as its OpenFileDialog or ColorDialog.</summary>
    Private Function FriendMember(name As String) As Object
        ' The name must match a non-public instance property of PictureRotatorForm; otherwise
        ' GetProperty gives Nothing and the GetValue call fails.
        Return GetType(PictureRotatorForm).GetProperty(name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(MainForm)
    End Function

    ''' <summary>
    ''' Runs an action on the next modal form once it is open, from a timer of the dialog's own loop. A
    ''' dialog that the action leaves open is closed ten seconds later, so that the test fails instead of hanging.
    ''' </summary>
    Private Sub WhenDialogOpens(action As Action(Of Form))
        ' A Windows Forms timer ticks on the UI thread. It keeps ticking inside the modal loop
        ' that the blocking PerformClick starts, and that is what lets the action reach the
        ' dialog.
        Dim timer As New Timer With {.Interval = 50}
        Dim dialog As Form = Nothing
        Dim deadline As DateTime
        AddHandler timer.Tick, Sub()
                                   If dialog Is Nothing Then
                                       ' Takes the most recently opened modal form. Until one
                                       ' appears, each tick returns and tries again 50 ms later.
                                       dialog = Application.OpenForms.Cast(Of Form)().LastOrDefault(Function(f) f.Modal)
                                       If dialog Is Nothing Then Return
                                       deadline = DateTime.Now.AddSeconds(10)
                                       action(dialog)
                                   ElseIf Not dialog.Visible Then
                                       timer.Dispose()
                                   ElseIf DateTime.Now > deadline Then
                                       timer.Dispose()
                                       DialogLeftOpen = True
                                       dialog.Close()
                                   End If
                               End Sub
        timer.Start()
    End Sub

    Private Shared Function ButtonOf(dialog As Control, text As String) As Button
        For Each child As Control In dialog.Controls
            ' A Button that does not match is not searched further. Any other control is searched
            ' recursively, and the first match in depth-first order wins.
            Dim found = If(TryCast(child, Button), ButtonOf(child, text))
            If found IsNot Nothing AndAlso found.Text = text Then Return found
        Next
        Return Nothing
    End Function

    ''' <summary>Opens a blue 24-bit picture of the given size with a red top left quarter through File > Open.</summary>
    Private Function OpenPicture(width As Integer, height As Integer) As String
        Dim fileName = Path.Combine(PictureFolder, width & "x" & height & ".bmp")
        Using picture As New Bitmap(width, height, Imaging.PixelFormat.Format24bppRgb)
            Using graphics = System.Drawing.Graphics.FromImage(picture)
                graphics.Clear(Color.Blue)
                ' Integer halves make the red block cover the top left quarter; an 8x4 picture
                ' gets a 4x2 red block, so only corner (0, 0) is red.
                graphics.FillRectangle(Brushes.Red, 0, 0, width \ 2, height \ 2)
            End Using
            picture.Save(fileName, Imaging.ImageFormat.Bmp)
        End Using
        Dim dialogTitle As String = Nothing
        ' Set before the dialog opens, so clicking its accept button opens exactly this file.
        CType(FriendMember("OpenFileDialog"), OpenFileDialog).FileName = fileName
        WhenDialogOpens(Sub(dialog)
                            dialogTitle = dialog.Text
                            dialog.AcceptButton.PerformClick()
                        End Sub)
        ' Blocks until the dialog closes. The title is captured inside the modal loop, so it is
        ' filled in before the return.
        MenuItem(0, 0).PerformClick()
        Return dialogTitle
    End Function

    Private Function RedPixel() As Point
        Dim image = CType(Picture.Image, Bitmap)
        ' Only the four corners are tested. Each of the pictures used here has exactly one red
        ' corner, whichever way it has been turned or flipped.
        For Each corner In {New Point(0, 0), New Point(image.Width - 1, 0), New Point(0, image.Height - 1), New Point(image.Width - 1, image.Height - 1)}
            If image.GetPixel(corner.X, corner.Y).ToArgb() = Color.Red.ToArgb() Then Return corner
        Next
        Throw New InvalidOperationException("no red corner")
    End Function

    ''' <summary>The colour that the screen shows at a point of the PictureBox.</summary>
    Private Function ScreenColor(x As Integer, y As Integer) As Integer
        ' Always-false condition: it simply pumps messages for 0.3 seconds so the window repaints
        ' before its pixel is read.
        WaitFor(Function() False, 0.3)
        Using shot As New Bitmap(1, 1)
            Using graphics = System.Drawing.Graphics.FromImage(shot)
                ' Reads the real screen, so the window must be visible and uncovered at that
                ' point.
                graphics.CopyFromScreen(Picture.PointToScreen(New Point(x, y)), Point.Empty, New Size(1, 1))
            End Using
            Return shot.GetPixel(0, 0).ToArgb()
        End Using
    End Function

    Private Sub ClickPicture()
        ' Calls the protected OnClick, which raises Click as a user click would, without any mouse
        ' input.
        GetType(PictureBox).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Picture, {EventArgs.Empty})
    End Sub

    Private Shared Function WaitFor(condition As Func(Of Boolean), Optional seconds As Double = 30) As Boolean
        Dim deadline = DateTime.Now.AddSeconds(seconds)
        ' Each pass processes messages, letting timers and repaints run, then sleeps 1 ms. The
        ' condition is evaluated once more at the end so the result says whether it held.
        Do Until condition() OrElse DateTime.Now > deadline
            Application.DoEvents()
            Threading.Thread.Sleep(1)
        Loop
        Return condition()
    End Function

    ''' <summary>Clicks the picture and waits until the spin has hidden it and shown it again.</summary>
    Private Sub SpinToEnd()
        ClickPicture()
        ' The picture being hidden is the only signal these tests use for a spin in progress.
        Assert.True(WaitFor(Function() Not Picture.Visible), "the spin did not start")
        Assert.True(WaitFor(Function() Picture.Visible), "the spin did not end")
    End Sub

    <Fact>
    Public Sub Start_OpensTheWindowWithItsMenusAndFirstChoices()
        Assert.Equal("Picture Flipper", MainForm.Text)
        Assert.NotNull(MainForm.Icon)
        Assert.Equal({"&File", "&Options", "&View", "&About"}, From item As MenuItem In MainForm.Menu.MenuItems Select item.Text)
        Assert.Equal({True, False, False}, Checks(1))
        Assert.Equal({True, False, False}, Checks(1, 4))
    End Sub

    <Fact>
    Public Sub Open_ShowsThePictureCentredAndShrinksAWideOne()
        Assert.Equal("Open Picture File", OpenPicture(1140, 800))
        Assert.Equal(New Size(570, 400), Picture.Size)
        ' Centring is checked with fixed offsets. For example, with a form 800 wide the expected
        ' Left is (800 - 570) \ 2 - 3 = 112.
        Assert.Equal((MainForm.Width - 570) \ 2 - 3, Picture.Left)
        Assert.Equal((MainForm.Height - 400) \ 2 - 23, Picture.Top)

        OpenPicture(60, 30)
        Assert.Equal(New Size(60, 30), Picture.Size)
        ' (5, 5) lies in the 30x15 red block and (55, 25) in the blue, so this checks what is
        ' drawn on screen, not just the Image.
        Assert.Equal(Color.Red.ToArgb(), ScreenColor(5, 5))
        Assert.Equal(Color.Blue.ToArgb(), ScreenColor(55, 25))
    End Sub

    <Fact>
    Public Sub Click_SpinsHalfATurnEitherWay()
        OpenPicture(8, 4)
        SpinToEnd()
        ' A half turn moves the red corner of the 8x4 picture from (0, 0) to (7, 3).
        Assert.Equal(New Point(7, 3), RedPixel())

        MenuItem(1, 1).PerformClick()
        MenuItem(1, 4, 2).PerformClick()
        SpinToEnd()
        ' A second half turn, in the other direction and at another speed, brings red back from
        ' (7, 3) to (0, 0).
        Assert.Equal(New Point(0, 0), RedPixel())
    End Sub

    <Fact>
    Public Sub Flip_TurnsThePictureTopToBottomWithoutASpin()
        OpenPicture(8, 4)
        MenuItem(1, 2).PerformClick()
        ClickPicture()
        ' A top-to-bottom flip moves red from (0, 0) to (0, 3) and happens within the click
        ' itself.
        Assert.Equal(New Point(0, 3), RedPixel())
        Assert.False(WaitFor(Function() Not Picture.Visible, 0.5), "a flip started a spin")
    End Sub

    <Fact>
    Public Sub Options_AreOneRadioChoiceForDirectionAndOneForSpeed()
        MenuItem(1, 1).PerformClick()
        Assert.Equal({False, True, False}, Checks(1))
        MenuItem(1, 2).PerformClick()
        Assert.Equal({False, False, True}, Checks(1))
        ' Each click leaves only the clicked item of its group ticked, so going back to the first
        ' item restores the start.
        MenuItem(1, 0).PerformClick()
        Assert.Equal({True, False, False}, Checks(1))

        MenuItem(1, 4, 1).PerformClick()
        Assert.Equal({False, True, False}, Checks(1, 4))
        MenuItem(1, 4, 2).PerformClick()
        Assert.Equal({False, False, True}, Checks(1, 4))
        MenuItem(1, 4, 0).PerformClick()
        Assert.Equal({True, False, False}, Checks(1, 4))
    End Sub

    <Fact>
    Public Sub Color_ChangeSetsTheChosenColourCancelKeepsItAndDefaultRestoresIt()
        Dim colorDialog = CType(FriendMember("ColorDialog"), ColorDialog)
        Dim shownColor As Color
        WhenDialogOpens(Sub(dialog)
                            shownColor = colorDialog.Color
                            colorDialog.Color = Color.Teal
                            ButtonOf(dialog, "OK").PerformClick()
                        End Sub)
        MenuItem(2, 0, 0).PerformClick()
        ' The dialog opened showing the form's current colour, SystemColors.Control.
        Assert.Equal(SystemColors.Control, shownColor)
        Assert.Equal(Color.Teal, MainForm.BackColor)

        ' Cancelling the dialog must leave the Teal set by the previous OK.
        WhenDialogOpens(Sub(dialog) dialog.CancelButton.PerformClick())
        MenuItem(2, 0, 0).PerformClick()
        Assert.Equal(Color.Teal, MainForm.BackColor)

        MenuItem(2, 0, 1).PerformClick()
        Assert.Equal(SystemColors.Control, MainForm.BackColor)
    End Sub

    <Fact>
    Public Sub About_OpensTheBoxAndOKClosesIt()
        Dim about As Form = Nothing
        Dim labels As String() = Nothing
        WhenDialogOpens(Sub(dialog)
                            about = dialog
                            labels = (From label In dialog.Controls.OfType(Of Label)() Select label.Text).ToArray()
                            ButtonOf(dialog, "OK").PerformClick()
                        End Sub)
        MenuItem(3).PerformClick()
        Assert.IsType(Of AboutForm)(about)
        Assert.Contains("Picture Flipper", labels)
        ' Hidden after OK, so the box was closed and not just left behind the form.
        Assert.False(about.Visible)
    End Sub

    <Fact>
    Public Sub Settings_AreWrittenOnCloseAndRestoredOnTheNextStart()
        MenuItem(1, 1).PerformClick()
        MenuItem(1, 4, 2).PerformClick()
        MainForm.BackColor = Color.White
        MainForm.Close()
        ' The expected order is the three direction flags, the three speed flags, then the colour
        ' as a signed ARGB integer; Color.White gives -1.
        Assert.Equal({"False", "True", "False", "False", "False", "True", "-1"}, File.ReadAllLines(SettingsPath))

        MainForm = StartForm()
        Assert.Equal({False, True, False}, Checks(1))
        Assert.Equal({False, False, True}, Checks(1, 4))
        ' Compared by ARGB because Color equality also compares the name, and a colour rebuilt
        ' from a number does not equal Color.White.
        Assert.Equal(Color.White.ToArgb(), MainForm.BackColor.ToArgb())
        OpenPicture(8, 4)
        SpinToEnd()
        ' The restored direction still turns the picture a half turn, leaving red at (7, 3).
        Assert.Equal(New Point(7, 3), RedPixel())
    End Sub

    <Fact>
    Public Sub ClickWithNoPicture_DoesNothingInEitherMode()
        ClickPicture()
        ' With no Image, a click must not hide the PictureBox in the spin mode, nor set an Image
        ' in the flip mode chosen next.
        Assert.False(WaitFor(Function() Not Picture.Visible, 0.5), "a spin started with no picture")
        MenuItem(1, 2).PerformClick()
        ClickPicture()
        Assert.Null(Picture.Image)
    End Sub

    <Fact>
    Public Sub CancelledOpen_LeavesTheWindowAsItWas()
        ' Bounds are taken before the dialog opens so a cancel can be shown to move or resize
        ' nothing.
        Dim before = Picture.Bounds
        WhenDialogOpens(Sub(dialog) dialog.CancelButton.PerformClick())
        MenuItem(0, 0).PerformClick()
        Assert.Null(Picture.Image)
        Assert.Equal(before, Picture.Bounds)
    End Sub

    <Fact>
    Public Sub OptionsDuringASpin_ChangeNothing()
        OpenPicture(8, 4)
        ClickPicture()
        Assert.True(WaitFor(Function() Not Picture.Visible), "the spin did not start")
        ' These menu clicks come while the picture is hidden. The asserts below expect both groups
        ' still on their first item and a plain half turn ending with red at (7, 3).
        MenuItem(1, 1).PerformClick()
        MenuItem(1, 2).PerformClick()
        MenuItem(1, 4, 1).PerformClick()
        Assert.Equal({True, False, False}, Checks(1))
        Assert.Equal({True, False, False}, Checks(1, 4))
        Assert.True(WaitFor(Function() Picture.Visible), "the spin did not end")
        Assert.Equal(New Point(7, 3), RedPixel())
    End Sub
End Class
