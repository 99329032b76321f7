''' <summary>
''' What the main window does, driven through its own handlers.
''' </summary>
Public Class MainWindowTests

    ''' <summary>
    ''' Created when the class's shared fields are first set up, once in the test runner and once
    ''' more in each child process that Isolated.Forward starts. In a child it lies under that
    ''' child's TMPDIR, so it holds only the files the one test writes.
    ''' </summary>
    Private Shared ReadOnly folder As String = NewFolder()

    <Fact>
    Public Sub OpensTheFilesGivenOnTheCommandLineSideBySide()
        ' The arguments are built in the runner, so both pictures are written there before the
        ' child starts, and their paths follow the class and test names on the child's command
        ' line. The missing path is expected to open no window: only a.png and b.jpg are asserted.
        If Isolated.Forward(Me, {WriteImage(folder, "a.png"), WriteImage(folder, "b.jpg"), IO.Path.Combine(folder, "missing.png")}) Then Return
        Dim main As TestMain = ShowMain()
        ' Ordered by Left so that index 0 is the leftmost window. The titles are sorted
        ' separately, so the order in which the windows opened is not asserted.
        Dim windows As FormImage() = main.Children.OrderBy(Function(w) w.Left).ToArray()
        Assert.Equal({"a.png", "b.jpg"}, windows.Select(Function(w) w.Text).OrderBy(Function(t) t))
        ' the default start tile is vertical: two windows stand side by side in one row
        Assert.Equal(windows(0).Top, windows(1).Top)
        ' The second window starts exactly where the first one ends. This holds only when the
        ' leftmost window starts at x = 0 and there is no gap between them.
        Assert.Equal(windows(0).Width, windows(1).Left)
    End Sub

    <Fact>
    Public Sub OpensDroppedFilesAndAsksBeforeOpeningMoreThanTen()
        ' In the runner, Forward runs this same method in a new process and returns True, so only
        ' the child goes past this line.
        If Isolated.Forward(Me) Then Return
        Dim main As TestMain = ShowMain()
        ' The folder itself is dropped between the two files; only the two files should get
        ' windows.
        main.Drop(WriteImage(folder, "a.png"), folder, WriteImage(folder, "b.png"))
        Assert.Equal(2, main.Children.Length)
        ' Eleven files is one more than the ten in the test's name; the 20 x 20 size keeps them
        ' small to write and read.
        Dim many As String() = Enumerable.Range(1, 11).Select(Function(i) WriteImage(folder, i & ".png", 20, 20)).ToArray()
        ' Answering No must cancel the whole drop. The result holds each box's message as
        ' Dialogs.TextOf reads it.
        Dim asked As List(Of String) = Dialogs.Answer(Sub() main.Drop(many), Sub(box) box.DialogResult = DialogResult.No)
        Assert.Equal({"11 files will be opened." & vbCr & vbCr & "Are you sure to open them?"}, asked)
        Assert.Equal(2, main.Children.Length)
    End Sub

    <Fact>
    Public Sub ImageWindowShowsTheSizeAndTheCameraDataOfEachImage()
        If Isolated.Forward(Me) Then Return
        Dim main As TestMain = ShowMain()
        ' The size and camera values asserted below come from this data file, not from WriteImage.
        main.Drop(CopyData("exif.jpg", folder))
        ' Written after the drop. In the child's folder only exif.jpg and z.png exist, so the
        ' PageDown below goes to z.png.
        WriteImage(folder, "z.png", 64, 48)
        Dim window As FormImage = main.Active
        Assert.Equal("exif.jpg", window.Text)
        ' The expected text is built from the panel's own scale, because the fit scale depends on
        ' the window size. "##0.0" keeps at least one integer digit and one decimal, so a scale of
        ' 0.25 gives "25.0% (fit)".
        Assert.Equal(String.Format("{0:##0.0}% (fit)", window.ImagePanel1.GetScale * 100), window.StatusBarPanelZoom.Text)
        ' 48 x 36 = 1728 pixels, which is 0.0017 MP and shows as 0.0 at one decimal.
        Assert.Equal("48 x 36   0.0 MP   1.5 KB", window.StatusBarPanelSize.Text)
        Dim taken As New DateTime(2024, 5, 17, 14, 30, 5)
        ' {0:d} and {0:T} use the child process's current culture, so the expected date and time
        ' follow it.
        Assert.Equal(String.Format("1/125 s   F5.6   -2/3   ISO 200   50 mm   {0:d} {0:T}", taken), window.StatusBarPanelInfo.Text)
        ' the next image in the folder has no camera data: nothing of the previous one stays
        main.Press(Keys.PageDown)
        Assert.Equal("z.png", window.Text)
        Assert.StartsWith("64 x 48   0.0 MP", window.StatusBarPanelSize.Text)
        Assert.Equal("", window.StatusBarPanelInfo.Text)
    End Sub

    <Fact>
    Public Sub ZoomsByTheOptionsStepWithinTheLimits()
        If Isolated.Forward(Me) Then Return
        Dim main As TestMain = ShowMain()
        main.Drop(WriteImage(folder, "a.png"))
        Dim panel As ImagePanel = main.Active.ImagePanel1
        ' D1 sets exactly 100%, so the zoom steps below start from 1.0.
        main.Press(Keys.D1)
        Assert.Equal(1.0F, panel.GetScale)
        Assert.Equal("100.0%", main.Active.StatusBarPanelZoom.Text)
        main.Press(Keys.Add)
        ' One Add with the default step (10, as the fallback in OptionsTests shows) gives 1.0 ×
        ' 1.1. The float is compared to 4 decimal places.
        Assert.Equal(1.1F, panel.GetScale, 4)
        ' the zoom text follows even when the scale equals the step's factor
        main.Press(Keys.Add)
        ' 1.1 × 1.1 = 1.21, shown as "121.0%".
        Assert.Equal("121.0%", main.Active.StatusBarPanelZoom.Text)
        main.Press(Keys.Subtract)
        ' 1.21 × 0.9 = 1.089. Zooming out multiplies by (1 − step) rather than dividing by (1 +
        ' step), so in-then-out does not return to 1.1.
        Assert.Equal(1.089F, panel.GetScale, 4)
        main.MenuItemZoom800.PerformClick()
        ' The 800% item sets the scale outright; 8.0 and 0.125 are the limits in the test's name.
        Assert.Equal(8.0F, panel.GetScale)
        main.MenuItemZoom1_12.PerformClick()
        Assert.Equal(0.125F, panel.GetScale)
        main.Press(Keys.F)
        Assert.Equal(ImagePanel.scaleMode.Fit, panel.GetScaleMode)
        Assert.EndsWith("% (fit)", main.Active.StatusBarPanelZoom.Text)
    End Sub

    <Fact>
    Public Sub LockZoomsAndScrollsEveryWindowTogether()
        If Isolated.Forward(Me) Then Return
        Dim main As TestMain = ShowMain()
        ' The second picture is half the size of the first, so equal scales afterwards come from
        ' the lock, not from equal pictures.
        main.Drop(WriteImage(folder, "a.png"), WriteImage(folder, "b.png", 400, 300))
        Dim first As FormImage = main.Children(0), second As FormImage = main.Children(1)
        main.Press(Keys.D1)
        ' The lock is expected to be on at start: D1 reaches both windows.
        Assert.Equal({1.0F, 1.0F}, {first.ImagePanel1.GetScale, second.ImagePanel1.GetScale})
        ' Ratio (1, 0.5) puts the active view at the right edge and at the vertical middle; Settle
        ' lets the other window follow.
        main.Active.ImagePanel1.SetScrollRatio(New PointF(1, 0.5))
        Settle()
        ' Which window is active depends on the opening order, so the other one is chosen at run
        ' time.
        Dim other As FormImage = If(main.Active Is first, second, first)
        Assert.Equal(main.Active.GetScrollRatio, other.GetScrollRatio)
        ' unlocked, only the active window zooms; locking again refits every window
        main.Press(Keys.L)
        main.Press(Keys.Add)
        Assert.Equal(1.1F, main.Active.ImagePanel1.GetScale, 4)
        Assert.Equal(1.0F, other.ImagePanel1.GetScale)
        ' The second L locks again and is expected to put both windows back into fit mode.
        main.Press(Keys.L)
        Assert.Equal({ImagePanel.scaleMode.Fit, ImagePanel.scaleMode.Fit}, {first.ImagePanel1.GetScaleMode, second.ImagePanel1.GetScaleMode})
    End Sub

    <Fact>
    Public Sub ScrollsAZoomedPictureWithKeysBarsAndDragging()
        If Isolated.Forward(Me) Then Return
        Dim main As TestMain = ShowMain()
        main.Drop(WriteImage(folder, "a.png"), WriteImage(folder, "b.png"))
        Dim window As FormImage = main.Active, panel As ImagePanel = main.Active.ImagePanel1
        ' Two zoom-ins are meant to make the 800 x 600 picture outgrow the panel, so both bars
        ' show, as the next assert requires.
        main.Press(Keys.Add)
        main.Press(Keys.Add)
        ' both bars stand at the edges of the panel, the corner between them
        Assert.True(panel.VScrollBar1.Visible And panel.HScrollBar1.Visible)
        ' The vertical bar stops above the horizontal bar's height, and the horizontal bar stops
        ' before the vertical bar's width. This leaves the bottom-right corner for PanelAngle.
        Assert.Equal(New Rectangle(panel.Width - panel.VScrollBar1.Width, 0, panel.VScrollBar1.Width, panel.Height - panel.HScrollBar1.Height), panel.VScrollBar1.Bounds)
        Assert.Equal(New Rectangle(0, panel.Height - panel.HScrollBar1.Height, panel.Width - panel.VScrollBar1.Width, panel.HScrollBar1.Height), panel.HScrollBar1.Bounds)
        Assert.Equal(New Point(panel.VScrollBar1.Left, panel.HScrollBar1.Top), panel.PanelAngle.Location)
        ' the arrows go the way of a key press: the focused control's key routing, then its window procedure
        For Each arrow As Keys In {Keys.Right, Keys.Down}
            ' wParam carries the key code and lParam is zero; the message goes to the focused
            ' control's handle.
            Dim press As Message = Message.Create(window.ActiveControl.Handle, &H100, New IntPtr(arrow), IntPtr.Zero)
            ' PreProcessMessage returns True when key routing used the key up. Only otherwise is
            ' the protected WndProc invoked through reflection, as the message loop would do.
            If Not window.ActiveControl.PreProcessMessage(press) Then
                window.ActiveControl.GetType().GetMethod("WndProc", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(window.ActiveControl, {press})
            End If
        Next
        Settle()
        ' Each arrow is expected to move 10 px, so Right then Down gives (10, 10).
        Assert.Equal(New Point(10, 10), panel.GetScrollPosition)
        ' dragging moves the picture with the hand cursor, then the normal cursor comes back
        Raise(panel, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, 100, 100, 0))
        ' The move goes from (100, 100) to (80, 95), 20 px left and 5 px up. The picture follows
        ' the hand, so the position grows by (20, 5): (10, 10) + (20, 5) = (30, 15).
        Raise(panel, "OnMouseMove", New MouseEventArgs(MouseButtons.Left, 0, 80, 95, 0))
        Assert.Equal(Cursors.Hand, window.Cursor)
        Raise(panel, "OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, 80, 95, 0))
        Assert.Equal(New Point(30, 15), panel.GetScrollPosition)
        Assert.Equal(Cursors.Default, window.Cursor)
        ' arrows and a drag in 1 px steps stop where the picture ends
        For i As Integer = 0 To Math.Max(panel.HScrollBar1.Maximum, panel.VScrollBar1.Maximum)
            panel.Scroll(ImagePanel.scrollDirection.Right)
            panel.Scroll(ImagePanel.scrollDirection.Down)
        Next
        Assert.Equal(panel.GetScrollRange, panel.GetScrollPosition)
        ' Back to the top-left corner, so the 1 px loop below has the whole range to cover.
        panel.SetScrollRatio(New PointF(0, 0))
        For i As Integer = 0 To Math.Max(panel.HScrollBar1.Maximum, panel.VScrollBar1.Maximum)
            panel.Scroll(1, 1)
        Next
        Assert.Equal(panel.GetScrollRange, panel.GetScrollPosition)
        ' Setting the bar's value directly, without a key or a drag, must also move the picture
        ' once messages run.
        panel.HScrollBar1.Value = 0
        Settle()
        Assert.Equal(0, panel.GetScrollPosition.X)
    End Sub

    <Fact>
    Public Sub WalksTheFolderInNameOrderSkippingFilesThatAreNotImages()
        If Isolated.Forward(Me) Then Return
        Dim main As TestMain = ShowMain()
        ' A fresh folder, so only the files written here are walked.
        Dim walk As String = NewFolder()
        ' Sorted case-insensitively, the order is A, b, c, D. An ordinal order would be A, D, b,
        ' and the PageUp from D below would not land on b.
        For Each name As String In {"b.png", "A.png", "D.png"}
            WriteImage(walk, name, 40, 30)
        Next
        ' c.png has an image name but text content; it sits between b and D and must be skipped.
        IO.File.WriteAllText(IO.Path.Combine(walk, "c.png"), "not an image")
        main.Drop(IO.Path.Combine(walk, "b.png"))
        Dim window As FormImage = main.Active
        main.Press(Keys.End)
        Assert.Equal("D.png", window.GetFileName)
        main.Press(Keys.PageUp)
        Assert.Equal("b.png", window.GetFileName)
        main.Press(Keys.Home)
        Assert.Equal("A.png", window.GetFileName)
        ' At the first file, PageUp shows this message instead of wrapping to the last one.
        Assert.Equal({"No more readable image files in the directory."}, Dialogs.Answer(Sub() main.Press(Keys.PageUp)))
        main.Press(Keys.PageDown)
        ' A goes to b, then past the unreadable c to D: two presses.
        main.Press(Keys.PageDown)
        Assert.Equal("D.png", window.GetFileName)
        Assert.Equal({"No more readable image files in the directory."}, Dialogs.Answer(Sub() main.Press(Keys.PageDown)))
    End Sub

    <Fact>
    Public Sub TilesThreeWindowsAndKeepsTheLayout()
        If Isolated.Forward(Me) Then Return
        Dim main As TestMain = ShowMain()
        main.Drop(WriteImage(folder, "a.png"), WriteImage(folder, "b.png"), WriteImage(folder, "c.png"))
        ' This is the area the tiles are expected to fill. Integer division drops the remainder: a
        ' width of 1000 gives three 333 px columns at 0, 333 and 666.
        Dim width As Integer = main.ClientSize.Width - 4, height As Integer = main.ClientSize.Height - 4 - main.ToolBar1.Height
        ' vertical (the default start tile): three columns in one row
        Assert.Equal({New Rectangle(0, 0, width \ 3, height), New Rectangle(width \ 3, 0, width \ 3, height), New Rectangle(2 * (width \ 3), 0, width \ 3, height)},
                     main.Children.Select(Function(w) w.Bounds).OrderBy(Function(b) b.Left))
        main.Press(Keys.H)
        Assert.Equal({New Rectangle(0, 0, width, height \ 3), New Rectangle(0, height \ 3, width, height \ 3), New Rectangle(0, 2 * (height \ 3), width, height \ 3)},
                     main.Children.Select(Function(w) w.Bounds).OrderBy(Function(b) b.Top))
        ' the tile stays applied when a window closes
        main.MenuItemClose.PerformClick()
        Settle()
        ' After closing one of the three, the two left take half the height each: tops at 0 and
        ' height \ 2.
        Assert.Equal({0, height \ 2}, main.Children.Select(Function(w) w.Top).OrderBy(Function(t) t))
        ' a second H turns the tile off; cascade steps the windows; Enter maximizes the active one
        main.Press(Keys.H)
        Assert.False(main.MenuItemTileHorizontal.Checked Or main.MenuItemTileVertical.Checked)
        main.MenuItemCascade.PerformClick()
        Settle()
        Dim cascade As FormImage() = main.Children.OrderBy(Function(w) w.Top).ToArray()
        ' Cascade steps each window by the same amount right and down.
        Assert.Equal(cascade(1).Top - cascade(0).Top, cascade(1).Left - cascade(0).Left)
        Assert.True(cascade(1).Top > cascade(0).Top)
        main.Press(Keys.Enter)
        Assert.Equal(FormWindowState.Maximized, main.Active.WindowState)
    End Sub

    <Fact>
    Public Sub DuplicatesTheActiveWindow()
        If Isolated.Forward(Me) Then Return
        Dim main As TestMain = ShowMain()
        main.Drop(WriteImage(folder, "a.png"))
        main.Press(Keys.D)
        Assert.Equal(2, main.Children.Length)
        ' Both windows show the one file; the duplicate does not get another copy of it.
        Assert.True(main.Children.All(Function(w) w.GetPath = IO.Path.Combine(folder, "a.png")))
    End Sub

    <Fact>
    Public Sub ClosesWindowsAndRestoresTheMainWindowAtTheNextStart()
        If Isolated.Forward(Me) Then Return
        Dim main As TestMain = ShowMain()
        main.Drop(WriteImage(folder, "a.png"), WriteImage(folder, "b.png"), WriteImage(folder, "c.png"))
        main.MenuItemClose.PerformClick()
        Settle()
        Assert.Equal(2, main.Children.Length)
        main.MenuItemCloseAll.PerformClick()
        Settle()
        Assert.Empty(main.Children)
        ' Set while no image window is open, so only the main window's own bounds are stored.
        main.Bounds = New Rectangle(40, 30, 700, 500)
        Settle()
        main.Press(Keys.Escape)
        Assert.False(main.Visible)
        ' The second ShowMain builds a new window in the same process; it must read the bounds
        ' stored when Escape closed the first one.
        Assert.Equal(New Rectangle(40, 30, 700, 500), ShowMain().Bounds)
    End Sub

    <Fact>
    Public Sub CopiesAndMovesTheActiveFileToTheOptionsFolder()
        If Isolated.Forward(Me) Then Return
        Dim main As TestMain = ShowMain()
        ' Three new folders, so the copy and move targets start empty and differ from the source's
        ' folder.
        Dim source As String = WriteImage(NewFolder(), "a.png"), copies As String = NewFolder(), moves As String = NewFolder()
        main.Drop(source)
        Options.CopyToInitialFolderType = InitialFolderType.ALWAYS_ID
        Options.CopyToInitialFolder = copies
        ' The folder browser starts at copies and is closed with OK, so the copy lands there.
        Dialogs.Answer(Sub() main.MenuItemCopyTo.PerformClick())
        Assert.True(IO.File.Exists(IO.Path.Combine(copies, "a.png")) And IO.File.Exists(source))
        ' an existing file is overwritten only after a Yes
        Assert.Equal({"Browse For Folder", "The file already exists in the destination directory." & vbCr & vbCr & "Do you want to overwrite it?"},
                     Dialogs.Answer(Sub() main.MenuItemCopyTo.PerformClick(), Sub(box) box.DialogResult = If(box.Text = Application.ProductName, DialogResult.No, DialogResult.OK)))
        ' moving onto itself leaves file and window alone
        Options.MoveToInitialFolderType = InitialFolderType.ALWAYS_ID
        ' The move target is the source's own folder.
        Options.MoveToInitialFolder = IO.Path.GetDirectoryName(source)
        Dialogs.Answer(Sub() main.MenuItemMoveTo.PerformClick())
        Assert.True(IO.File.Exists(source))
        Assert.Single(main.Children)
        Options.MoveToInitialFolder = moves
        Dialogs.Answer(Sub() main.MenuItemMoveTo.PerformClick())
        Settle()
        Assert.True(IO.File.Exists(IO.Path.Combine(moves, "a.png")))
        Assert.False(IO.File.Exists(source))
        ' After a real move the file's window is expected to close.
        Assert.Empty(main.Children)
    End Sub

    <Fact>
    Public Sub DeleteIsDisabledOnEveryPathInEvaluationMode()
        If Isolated.Forward(Me) Then Return
        Dim main As TestMain = ShowMain()
        Dim file As String = WriteImage(NewFolder(), "a.png")
        main.Drop(file)
        ' A fresh process with a new home is expected to run in evaluation mode.
        Assert.True(Protection.EvaluationMode)
        Assert.False(main.MenuItemDelete.Enabled Or main.MenuItemImageDelete.Enabled Or main.ToolBarButtonDelete.Enabled)
        ' Yes would confirm any deletion question, so an empty list shows that none of the four
        ' paths asked.
        Dim asked As List(Of String) = Dialogs.Answer(
            Sub()
                main.Press(Keys.Delete)
                main.MenuItemDelete.PerformClick()
                main.MenuItemImageDelete.PerformClick()
                ' A ToolBarButton has no PerformClick, so the toolbar's protected OnButtonClick is
                ' raised directly.
                Raise(main.ToolBar1, "OnButtonClick", New ToolBarButtonClickEventArgs(main.ToolBarButtonDelete))
            End Sub, Sub(box) box.DialogResult = DialogResult.Yes)
        Assert.Empty(asked)
        Assert.True(IO.File.Exists(file))
        Assert.Single(main.Children)
    End Sub

    <Fact>
    Public Sub RightClickActivatesTheWindowAndOpensTheImageMenu()
        If Isolated.Forward(Me) Then Return
        Dim main As TestMain = ShowMain()
        main.Drop(WriteImage(folder, "a.png"), WriteImage(folder, "b.png"))
        ' The inactive window, so activation by the right click can be seen.
        Dim other As FormImage = main.Children.First(Function(w) w IsNot main.Active)
        Dim opened As Boolean = False
        ' the menu holds the thread until it is hidden; a call posted from another thread hides it
        AddHandler main.ContextMenuImage.Popup,
            Sub()
                opened = True
                Dim closer As New Threading.Thread(
                    Sub()
                        Threading.Thread.Sleep(300)
                        ' Hide is not public and is reached through reflection. BeginInvoke queues
                        ' it to the UI thread, which runs it from the menu's own message loop.
                        main.BeginInvoke(Sub() main.ContextMenuImage.GetType().GetMethod("Hide", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(main.ContextMenuImage, Nothing))
                    End Sub)
                closer.Start()
            End Sub
        ' Raise returns only after the menu has been hidden; Popup started the closer thread for
        ' that.
        Raise(other.ImagePanel1, "OnMouseDown", New MouseEventArgs(MouseButtons.Right, 1, 50, 50, 0))
        Assert.Same(other, main.Active)
        Assert.True(opened)
    End Sub

End Class
