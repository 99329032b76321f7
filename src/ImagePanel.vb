''' <summary>
''' A Windows Forms user control that shows a bitmap at a chosen zoom, with its own scroll bars, a
''' border made of four labels, and scrolling by mouse drag and arrow keys. Callers pass a bitmap to
''' SetImage and choose Fit, Normal or Manual scale. Each change ends in DrawImage, which first
''' calls RefreshScrollBars to size and show the bars, then paints the image shifted by the bar
''' values and clears the area around it. The bar values are the scroll position itself; their
''' ValueChanged handlers lead to OnScrollPositionChanged, which redraws and raises
''' ScrollPositionChanged. SuspendDraw and ResumeDraw keep a nesting counter, and while it is above
''' zero DrawImage only records that a draw was asked for.
''' </summary>
Public Class ImagePanel

    ''' <summary>
    ''' Outer bounds for the zoom factor; GetMinScale and GetMaxScale narrow them further for each
    ''' image.
    ''' </summary>
    Public Const MIN_SCALE As Single = 0.001
    Public Const MAX_SCALE As Single = 1000
    ''' <summary>
    ''' MAX_SIZE caps the scaled width and height in pixels through GetMaxScale. SetImage rejects
    ''' any side of MIN_SIZE or less, so each side must be at least 2 pixels.
    ''' </summary>
    Public Const MAX_SIZE As Integer = 65535
    Public Const MIN_SIZE As Integer = 1


    ''' <summary>
    ''' Nothing means no image is shown; most methods then return early or return zeros. Clear
    ''' disposes this bitmap, so the bitmap given to SetImage must not be used by the caller
    ''' afterwards.
    ''' </summary>
    Protected _image As Bitmap
    ''' <summary>
    ''' GetScaledWidth and GetScaledHeight multiply by _scale. In Fit mode OnSizeChanged recomputes
    ''' it on every resize.
    ''' </summary>
    Protected _scaleMode As scaleMode = scaleMode.Fit
    Protected _scale As Single = 1
    ''' <summary>
    ''' Thickness of the border labels, from 0 to 2. The image is inset by this amount, and the
    ''' scroll bar tests use it as the margin on sides without a bar.
    ''' </summary>
    Private _borderWidth As Integer = 1

    ''' <summary>
    ''' Pointer position at the last drag step. Each move scrolls by the difference from it.
    ''' </summary>
    Private MouseX, MouseY As Integer
    Private MouseDragging As Boolean = False
    ''' <summary>
    ''' When False, ScrollPositionChanged is held back while SizeChanging is True.
    ''' </summary>
    Public EnableScrollPositionChangedOnSizeChanged As Boolean = True

    ''' <summary>
    ''' Counts nested SuspendDraw calls. DrawImage sets drawRequestedWhileSuspended when it skips a
    ''' draw because of this count.
    ''' </summary>
    Private _drawSuspended As Integer = 0
    Private drawRequestedWhileSuspended As Boolean = False
    ''' <summary>
    ''' True only inside the Try block of OnSizeChanged.
    ''' </summary>
    Public SizeChanging As Boolean = False

    ''' <summary>
    ''' ScrollPositionChanged is raised from OnScrollPositionChanged. The three MouseScroll events
    ''' mark the start, each step and the end of a left-button drag.
    ''' </summary>
    Public Event ScrollPositionChanged(ByVal sender As Object, ByVal e As ScrollChangedEventArgs)
    Public Event MouseScrollEnter(ByVal sender As Object, ByVal e As MouseEventArgs)
    Public Event MouseScrollMove(ByVal sender As Object, ByVal e As MouseEventArgs)
    Public Event MouseScrollLeave(ByVal sender As Object, ByVal e As EventArgs)


    ''' <summary>
    ''' OnKeyDown uses these to drop a second press of the same arrow key within 1 ms of the last
    ''' one it handled.
    ''' </summary>
    Protected lastKeyDownTime As New DateTime
    Protected lastKeyDownCode As Keys

    ''' <summary>
    ''' Fit recomputes the scale so the image fits the control, Normal is 1:1 within the scale
    ''' limits, and Manual keeps the value passed to SetManualScale.
    ''' </summary>
    Public Enum scaleMode
        Fit
        Normal
        Manual
    End Enum

    ''' <summary>
    ''' Used by the Scroll overload that moves one SmallChange step.
    ''' </summary>
    Public Enum scrollDirection
        Left
        Up
        Right
        Down
    End Enum

    Public Sub New()
        InitializeComponent()
    End Sub

    Public Sub PrintTest()
        Dim pd As New System.Drawing.Printing.PrintDocument
        Dim pp As New PrintDialog
        Dim pup As New PageSetupDialog
        pup.Document = pd
        ' Page setup and print dialogs share one PrintDocument; cancelling either one ends the
        ' method without printing.
        If pup.ShowDialog() <> DialogResult.OK Then Exit Sub
        pp.Document = pup.Document
        If pp.ShowDialog() <> DialogResult.OK Then Exit Sub
        AddHandler pd.PrintPage, New Printing.PrintPageEventHandler(AddressOf pd_PrintPage)
        pp.Document.Print()
        pp.Dispose()
    End Sub

    Private Sub pd_PrintPage(ByVal sender As Object, ByVal ev As Printing.PrintPageEventArgs)
        MsgBox(ev.Graphics.ClipBounds.Height)
        ' DrawImage with only a position sizes the image by its resolution, so at 300 dpi a 600
        ' pixel wide bitmap prints 2 inches wide. The resolution stays set on _image afterwards.
        _image.SetResolution(300, 300)
        ev.Graphics.DrawImage(_image, 0, 0)
    End Sub

    Public Sub CreateAndSaveTest()
        Dim newBitmap As Bitmap = New Bitmap(200, 100, Imaging.PixelFormat.Format24bppRgb)

        ' GetPixel throws unless _image is at least 200 by 100 pixels.
        For i As Integer = 0 To 99
            For j As Integer = 0 To 199
                newBitmap.SetPixel(j, i, Me._image.GetPixel(j, i))
            Next
        Next

        Dim g As Graphics = Graphics.FromImage(newBitmap)

        Using textFont As New Font("Arial", 8), textBrush As New SolidBrush(Color.LightGreen)
            g.DrawString("Hello, world! Hello, world! Hello, world! Hello, world! Hello, world! Hello, world! Hello, world!", textFont, textBrush, 10, 10)
        End Using
        g.Dispose()

        Dim ICI As Imaging.ImageCodecInfo = Nothing
        Dim ImgCodec As Imaging.ImageCodecInfo() = Imaging.ImageCodecInfo.GetImageEncoders
        ' Keeps the last encoder whose MIME type is JPEG; if there is none, ICI stays Nothing.
        For I As Integer = 0 To ImgCodec.Length - 1
            If ImgCodec(I).MimeType = "image/jpeg" Then
                ICI = ImgCodec(I)
            End If
        Next
        ' JPEG quality runs from 0 to 100.
        Dim encoderParameter As Imaging.EncoderParameter = New Imaging.EncoderParameter(Imaging.Encoder.Quality, 90L)
        Dim e As Imaging.EncoderParameters = New Imaging.EncoderParameters(1)
        e.Param(0) = encoderParameter
        newBitmap.Save("c:\prova.jpg", ICI, e)
        newBitmap.Dispose()
    End Sub

    ''' <summary>
    ''' A negative count is treated as zero, so the first call after it always suspends.
    ''' </summary>
    Public Sub SuspendDraw()
        If _drawSuspended < 0 Then
            _drawSuspended = 1
        Else
            _drawSuspended += 1
        End If
    End Sub

    ''' <summary>
    ''' Either counts one level down, never below zero, or drops all levels at once. If a draw was
    ''' skipped while suspended it calls DrawImage, which only records the request again if the
    ''' count has not yet reached zero.
    ''' </summary>
    Public Sub ResumeDraw(Optional ByVal ResetAllPendingSuspensions As Boolean = False)
        If ResetAllPendingSuspensions Then
            _drawSuspended = 0
        Else
            _drawSuspended -= 1
            If _drawSuspended < 0 Then
                _drawSuspended = 0
            End If
        End If
        If drawRequestedWhileSuspended Then
            DrawImage()
        End If
    End Sub

    Public Property BorderWidth() As Integer
        Get
            Return _borderWidth
        End Get
        Set(ByVal value As Integer)
            ' Four labels form the border, each as thick as this value, and the image is redrawn
            ' inside them.
            If (value < 0) Or (value > 2) Then
                Throw New ArgumentOutOfRangeException("Border width must be 0, 1 or 2.")
            End If
            LabelBorderLeft.Width = value
            LabelBorderTop.Height = value
            LabelBorderRight.Width = value
            LabelBorderBottom.Height = value
            _borderWidth = value
            DrawImage()
        End Set
    End Property

    Public Sub SetImage(ByVal image As Bitmap)
        ' For example, a 1 by 500 image passes the first test and fails the second.
        If image.Width <= 0 Or image.Height <= 0 Then
            Throw New ArgumentException("Invalid image size.")
        End If
        If image.Width <= MIN_SIZE Or image.Height <= MIN_SIZE Then
            Throw New ArgumentException("Image is too small.")
        End If
        _image = image
        ' SetScaleMode only redraws when the mode changes, so the explicit DrawImage below covers
        ' an image set while already in Fit mode.
        SetScaleMode(scaleMode.Fit)
        MouseDragging = False
        SizeChanging = False
        DrawImage()
    End Sub

    ''' <summary>
    ''' Besides disposing the image, this hides the bars and corner panel and paints the background
    ''' directly. The scale mode is left unchanged.
    ''' </summary>
    Public Sub Clear()
        If _image IsNot Nothing Then
            _image.Dispose()
            _image = Nothing
            GC.Collect()
        End If
        VScrollBar1.Visible = False
        HScrollBar1.Visible = False
        PanelAngle.Visible = False
        With CreateGraphics()
            .Clear(BackColor)
            .Dispose()
        End With
    End Sub

    Public Function HasImage() As Boolean
        If _image Is Nothing Then Return False
        Return True
    End Function

    Public Function GetImageSize() As Size
        ' Returns a zero size when there is no image.
        If _image Is Nothing Then Return New Size(0, 0)
        Return New Size(_image.Width, _image.Height)
    End Function

    ''' <summary>
    ''' The value is clamped to the image's scale limits. For a 1000 by 500 image, 100 becomes
    ''' min(65535/500, 65535/1000) = 65.535. The mode becomes Manual even when the scale is
    ''' unchanged, but a redraw happens only when the scale changes.
    ''' </summary>
    Public Sub SetManualScale(ByVal scale As Single)
        Dim earlierScale As Single = _scale
        If scale < GetMinScale() Then
            _scale = GetMinScale()
        ElseIf scale > GetMaxScale() Then
            _scale = GetMaxScale()
        Else
            _scale = scale
        End If
        _scaleMode = scaleMode.Manual
        If earlierScale <> _scale Then
            DrawImage()
        End If
    End Sub

    Public Function GetScale() As Single
        Return _scale
    End Function

    Public Function GetScaleMode() As scaleMode
        Return _scaleMode
    End Function

    ''' <summary>
    ''' Manual keeps the current _scale. Normal is 1 clamped to the limits, so a 100000 pixel wide
    ''' image gets 0.65535. Only a change of mode redraws, so selecting Fit again after a resize
    ''' does not redraw here.
    ''' </summary>
    Public Sub SetScaleMode(ByVal scaleMode As scaleMode)
        Dim earlierScaleMode As scaleMode = _scaleMode
        _scaleMode = scaleMode
        If _scaleMode = scaleMode.Fit Then
            _scale = GetFittingScale()
        ElseIf _scaleMode = scaleMode.Normal Then
            _scale = 1
            If _scale > GetMaxScale() Then
                _scale = GetMaxScale()
            ElseIf _scale < GetMinScale() Then
                _scale = GetMinScale()
            End If
        End If
        If earlierScaleMode <> _scaleMode Then
            DrawImage()
        End If
    End Sub

    ''' <summary>
    ''' The Single product is converted to Integer by rounding half to even: 333 at scale 0.5 gives
    ''' 166.5, which becomes 166.
    ''' </summary>
    Protected Function GetScaledHeight() As Integer
        Return _image.Height * _scale
    End Function

    Protected Function GetScaledWidth() As Integer
        Return _image.Width * _scale
    End Function

    ''' <summary>
    ''' Largest scale at which both scaled sides stay within MAX_SIZE, capped at MAX_SCALE. A 200 by
    ''' 100 image gives min(655.35, 327.675) = 327.675.
    ''' </summary>
    Protected Function GetMaxScale() As Single
        If _image Is Nothing Then Return MAX_SCALE
        Dim maxScale As Single = MAX_SIZE / _image.Height
        If MAX_SIZE / _image.Width < maxScale Then maxScale = MAX_SIZE / _image.Width
        If maxScale > MAX_SCALE Then maxScale = MAX_SCALE
        Return maxScale
    End Function

    ''' <summary>
    ''' Smallest scale at which both scaled sides stay about one pixel or more, floored at
    ''' MIN_SCALE. A 4000 by 50 image gives max(0.02, 0.00025) = 0.02, so the short side keeps 1
    ''' pixel.
    ''' </summary>
    Protected Function GetMinScale() As Single
        If _image Is Nothing Then Return MIN_SCALE
        Dim minScale As Single = 1 / _image.Height
        If 1 / _image.Width > minScale Then minScale = 1 / _image.Width
        If minScale < MIN_SCALE Then minScale = MIN_SCALE
        Return minScale
    End Function

    Protected Sub RefreshScrollBars()
        Dim usedBorderWidth As Integer = 0
        Dim usedBorderHeight As Integer = 0
        Dim earlierVisVscr As Boolean = VScrollBar1.Visible
        Dim earlierVisHscr As Boolean = HScrollBar1.Visible
        Dim hScrolled As Boolean = False
        Dim vScrolled As Boolean = False
        Dim hidden As Integer

        'Prepara gli ScrollBar
        If _image Is Nothing Then
            VScrollBar1.Visible = False
            HScrollBar1.Visible = False
            PanelAngle.Visible = False
            Exit Sub
        End If
        ' Each bar takes room from the other axis, so the vertical test is repeated after the
        ' horizontal one. Example with a 300 by 200 control, border 1, bars 17 thick and a 290 by
        ' 199 image: 199 > 198 needs a vertical bar; 290 > 300 - 17 - 1 then needs a horizontal
        ' bar; 199 > 200 - 17 - 1 keeps the vertical bar.
        If GetScaledHeight() > Me.Height - (_borderWidth * 2) Then usedBorderWidth = VScrollBar1.Width
        If GetScaledWidth() > Me.Width - Math.Max(usedBorderWidth, _borderWidth) - _borderWidth Then usedBorderHeight = HScrollBar1.Height
        If GetScaledHeight() > Me.Height - Math.Max(usedBorderHeight, _borderWidth) - _borderWidth Then usedBorderWidth = VScrollBar1.Width
        If usedBorderWidth > 0 Then
            VScrollBar1.Visible = True
            ' The vertical bar stops above the horizontal one; PanelAngle fills the corner square
            ' between them.
            VScrollBar1.Height = Me.Height - usedBorderHeight
            VScrollBar1.Location = New Point(Me.Width - VScrollBar1.Width, 0)
            VScrollBar1.Minimum = 0
            ' The number of hidden pixels on this axis.
            hidden = GetScaledHeight() - (Me.Height - Math.Max(usedBorderHeight, _borderWidth) - _borderWidth)
            VScrollBar1.SmallChange = Math.Min(10, hidden)
            VScrollBar1.LargeChange = Math.Min(100, hidden)
            ' A WinForms scrollbar can only reach Maximum - LargeChange + 1, so LargeChange - 1 is
            ' added to make the top reachable value equal the hidden extent. Example: 230 hidden
            ' px with LargeChange 100 gives Maximum 329 and a top value of 230. Maximum is set once:
            ' Mono moves the value back within every maximum that it is given.
            VScrollBar1.Maximum = hidden + Math.Min(100, hidden) - 1
        Else
            ' Hiding a bar resets its value to 0, and the ValueChanged handler ignores hidden
            ' bars. A jump away from a nonzero position is therefore recorded here and reported at
            ' the end.
            If earlierVisVscr And VScrollBar1.Value > 0 Then vScrolled = True
            VScrollBar1.Visible = False
            VScrollBar1.Value = 0
        End If
        If usedBorderHeight > 0 Then
            HScrollBar1.Visible = True
            HScrollBar1.Width = Me.Width - usedBorderWidth
            HScrollBar1.Location = New Point(0, Me.Height - HScrollBar1.Height)
            HScrollBar1.Minimum = 0
            ' Same hidden-pixel count as for the vertical bar, measured across the width.
            hidden = GetScaledWidth() - (Me.Width - Math.Max(usedBorderWidth, _borderWidth) - _borderWidth)
            HScrollBar1.SmallChange = Math.Min(10, hidden)
            HScrollBar1.LargeChange = Math.Min(100, hidden)
            HScrollBar1.Maximum = hidden + Math.Min(100, hidden) - 1
        Else
            If earlierVisHscr And HScrollBar1.Value > 0 Then hScrolled = True
            HScrollBar1.Visible = False
            HScrollBar1.Value = 0
        End If
        If usedBorderWidth > 0 And usedBorderHeight > 0 Then
            PanelAngle.Visible = True
            PanelAngle.Location = New Point(Me.Width - PanelAngle.Width, Me.Height - PanelAngle.Height)
        Else
            PanelAngle.Visible = False
        End If
        ' Both axes can be reported in one event if both bars were hidden while scrolled.
        If hScrolled Or vScrolled Then
            OnScrollPositionChanged(New ScrollChangedEventArgs(GetScrollPosition, hScrolled, vScrolled))
        End If
    End Sub

    ''' <summary>
    ''' OnPaint passes its own Graphics. Otherwise one is created here and disposed at the end. The
    ''' bars are refreshed first, because their visibility sets the area that is drawn and cleared
    ''' below.
    ''' </summary>
    Protected Sub DrawImage(Optional ByVal graphics As Graphics = Nothing)
        Dim createdGraphics As Boolean = False
        Dim g As Graphics
        Dim usedBorderWidth As Integer = 0
        Dim usedBorderHeight As Integer = 0
        If _drawSuspended > 0 Then
            drawRequestedWhileSuspended = True
            Exit Sub
        End If

        RefreshScrollBars()

        If _image Is Nothing Then
            Exit Sub
        End If

        If graphics Is Nothing Then
            g = Me.CreateGraphics()
            createdGraphics = True
        Else
            g = graphics
        End If

        If VScrollBar1.Visible Then usedBorderWidth = VScrollBar1.Width
        If HScrollBar1.Visible Then usedBorderHeight = HScrollBar1.Height

        g.PixelOffsetMode = Drawing2D.PixelOffsetMode.HighQuality
        ' Options.Interpolation picks the filter. HighFidelity uses bicubic only when shrinking
        ' and nearest neighbour when enlarging, so enlarged pixels show as sharp blocks.
        If Options.Interpolation = Options.InterpolationMode.HighQuality Then
            g.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic
        ElseIf Options.Interpolation = Options.InterpolationMode.HighFidelity Then
            If _scale < 1 Then
                g.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic
            Else
                g.InterpolationMode = Drawing2D.InterpolationMode.NearestNeighbor
            End If
        Else
            g.InterpolationMode = Drawing2D.InterpolationMode.NearestNeighbor
        End If


        ' The image is drawn at full scaled size, shifted by the scroll position: a horizontal
        ' value of 50 moves it 50 pixels left, and the parts outside the surface are not shown.
        g.DrawImage(_image, -GetScrollPosition.X + _borderWidth, -GetScrollPosition.Y + _borderWidth, GetScaledWidth(), GetScaledHeight())


        With g
            ' Excluding the rectangle that holds the visible image from the clip makes Clear paint
            ' only around it. With a 300 by 200 control, border 1, no bars and a 150 by 100 image,
            ' the rectangle is (1, 1, 150, 100) and everything else is filled with BackColor.
            Dim DrawAreaRect As New Rectangle(_borderWidth, _borderWidth, _
                                       Math.Min(Me.Width - Math.Max(usedBorderWidth, _borderWidth), GetScaledWidth), _
                                       Math.Min(Me.Height - Math.Max(usedBorderHeight, _borderWidth), GetScaledHeight()))
            .SetClip(DrawAreaRect, Drawing2D.CombineMode.Exclude)
            g.Clear(BackColor)
            If createdGraphics Then g.Dispose()
        End With
    End Sub

    ''' <summary>
    ''' Takes the smaller of the height and width ratios after subtracting 2 pixels from each
    ''' dimension, then clamps it to the limits. A 402 by 302 control and an 800 by 400 image give
    ''' min(300/400, 400/800) = 0.5.
    ''' </summary>
    Protected Function GetFittingScale() As Single
        If _image Is Nothing Then Return 1
        Dim scale As Single = (Me.Height - 2) / _image.Height
        If ((Me.Width - 2) / _image.Width) < scale Then scale = (Me.Width - 2) / _image.Width
        If scale < GetMinScale() Then Return GetMinScale()
        If scale > GetMaxScale() Then Return GetMaxScale()
        Return scale
    End Function


    ''' <summary>
    ''' Repeats the two-pass test of RefreshScrollBars without touching the controls;
    ''' IsHScrollBarNeeded below does the same for the other bar.
    ''' </summary>
    Protected Function IsVScrollBarNeeded() As Boolean
        Dim usedBorderWidth As Integer = 0
        Dim usedBorderHeight As Integer = 0
        If _image Is Nothing Then Return False
        If GetScaledHeight() > Me.Height - (_borderWidth * 2) Then usedBorderWidth = VScrollBar1.Width
        If GetScaledWidth() > Me.Width - Math.Max(usedBorderWidth, _borderWidth) - _borderWidth Then usedBorderHeight = HScrollBar1.Height
        If GetScaledHeight() > Me.Height - Math.Max(usedBorderHeight, _borderWidth) - _borderWidth Then usedBorderWidth = VScrollBar1.Width
        If usedBorderWidth > 0 Then
            Return True
        Else
            Return False
        End If
    End Function

    Protected Function IsHScrollBarNeeded() As Boolean
        Dim usedBorderWidth As Integer = 0
        Dim usedBorderHeight As Integer = 0
        If _image Is Nothing Then Return False
        If GetScaledHeight() > Me.Height - (_borderWidth * 2) Then usedBorderWidth = VScrollBar1.Width
        If GetScaledWidth() > Me.Width - Math.Max(usedBorderWidth, _borderWidth) - _borderWidth Then usedBorderHeight = HScrollBar1.Height
        If GetScaledHeight() > Me.Height - Math.Max(usedBorderHeight, _borderWidth) - _borderWidth Then usedBorderWidth = VScrollBar1.Width
        If usedBorderHeight > 0 Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Number of pixels the image can move on each axis, never below zero. The vertical bar narrows
    ''' the width, so it sets the X range: a 500 pixel wide image in a 300 wide control with border
    ''' 1 and a 17 pixel bar gives 500 - 282 = 218, the same top value RefreshScrollBars allows.
    ''' </summary>
    Public Function GetScrollRange() As Point
        Dim scrollRange As New Point
        If _image Is Nothing Then Return New Point(0, 0)
        If IsVScrollBarNeeded() Then
            scrollRange.X = GetScaledWidth() - (Me.Width - _borderWidth - Math.Max(_borderWidth, VScrollBar1.Width))
        Else
            scrollRange.X = GetScaledWidth() - ((Me.Width) - (_borderWidth * 2))
        End If
        If scrollRange.X < 0 Then scrollRange.X = 0
        If IsHScrollBarNeeded() Then
            scrollRange.Y = GetScaledHeight() - (Me.Height - _borderWidth - Math.Max(_borderWidth, HScrollBar1.Height))
        Else
            scrollRange.Y = GetScaledHeight() - ((Me.Height) - (_borderWidth * 2))
        End If
        If scrollRange.Y < 0 Then scrollRange.Y = 0
        Return scrollRange
    End Function

    ''' <summary>
    ''' Position as a fraction of the range, 0 on an axis that cannot scroll. Position 109 of range
    ''' 218 gives 0.5.
    ''' </summary>
    Public Function GetScrollRatio() As PointF
        Dim scrollRatio As New PointF
        If _image Is Nothing Then Return New PointF(0, 0)
        Dim scrollRange As Point = GetScrollRange()
        Dim scrollPos As Point = GetScrollPosition()
        If scrollRange.X <= 0 Then
            scrollRatio.X = 0
        Else
            scrollRatio.X = scrollPos.X / scrollRange.X
        End If
        If scrollRange.Y <= 0 Then
            scrollRatio.Y = 0
        Else
            scrollRatio.Y = scrollPos.Y / scrollRange.Y
        End If
        Return scrollRatio
    End Function

    ''' <summary>
    ''' The ratio is clamped to 0 to 1 and scaled to the range. Each changed value of a visible bar
    ''' goes through its ValueChanged handler, so moving both axes redraws and raises
    ''' ScrollPositionChanged once per axis.
    ''' </summary>
    Public Sub SetScrollRatio(ByVal ratio As PointF)
        If _image Is Nothing Then Exit Sub
        Dim scrollPos As Point
        Dim scrollRange As Point = GetScrollRange()
        scrollPos.X = scrollRange.X * Math.Min(Math.Max(ratio.X, 0), 1)
        scrollPos.Y = scrollRange.Y * Math.Min(Math.Max(ratio.Y, 0), 1)
        If scrollPos.X <> HScrollBar1.Value Then HScrollBar1.Value = scrollPos.X
        If scrollPos.Y <> VScrollBar1.Value Then VScrollBar1.Value = scrollPos.Y
    End Sub

    Public Sub SetScrollVRatio(ByVal ratio As Single)
        If _image Is Nothing Then Exit Sub
        Dim scrollRange As Point = GetScrollRange()
        VScrollBar1.Value = scrollRange.Y * Math.Min(Math.Max(ratio, 0), 1)
    End Sub

    Public Sub SetScrollHRatio(ByVal ratio As Single)
        If _image Is Nothing Then Exit Sub
        Dim scrollRange As Point = GetScrollRange()
        HScrollBar1.Value = scrollRange.X * Math.Min(Math.Max(ratio, 0), 1)
    End Sub

    ''' <summary>
    ''' RefreshScrollBars resets a bar to 0 when it hides it, so an axis without a bar reads 0.
    ''' </summary>
    Public Function GetScrollPosition() As Point
        If _image Is Nothing Then Return New Point(0, 0)
        Return New Point(HScrollBar1.Value, VScrollBar1.Value)
    End Function

    Protected Sub OnScrollPositionChanged(ByVal e As ScrollChangedEventArgs)
        DrawImage() 'aggiorno le scrollbar
        ' The event is held back only while a resize is in progress and
        ' EnableScrollPositionChangedOnSizeChanged is False.
        If EnableScrollPositionChangedOnSizeChanged Or (Not SizeChanging) Then
            RaiseEvent ScrollPositionChanged(Me, e)
        End If
    End Sub

    Private Sub HScrollBar1_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles HScrollBar1.ValueChanged
        ' Hidden bars are skipped because RefreshScrollBars reports the reset of a hidden bar on
        ' its own.
        If HScrollBar1.Visible Then
            OnScrollPositionChanged(New ScrollChangedEventArgs(GetScrollPosition, True, False))
        End If
    End Sub

    Private Sub VScrollBar1_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles VScrollBar1.ValueChanged
        If VScrollBar1.Visible Then
            OnScrollPositionChanged(New ScrollChangedEventArgs(GetScrollPosition(), False, True))
        End If
    End Sub

    ''' <summary>
    ''' Moves one SmallChange step, stopping at the ends. The top end is Maximum - LargeChange + 1,
    ''' the highest value a user can reach. With 230 hidden pixels and a value of 225, Right goes to
    ''' 230 instead of 235. Left from 4 goes to 0.
    ''' </summary>
    Public Shadows Sub Scroll(ByVal direction As scrollDirection)
        If _image Is Nothing Then Exit Sub
        If direction = scrollDirection.Left Then
            If HScrollBar1.Visible Then
                If HScrollBar1.Value >= (HScrollBar1.Minimum + HScrollBar1.SmallChange) Then
                    HScrollBar1.Value -= HScrollBar1.SmallChange
                ElseIf HScrollBar1.Value > HScrollBar1.Minimum Then
                    HScrollBar1.Value = HScrollBar1.Minimum
                End If
            End If
        ElseIf direction = scrollDirection.Up Then
            If VScrollBar1.Visible Then
                If VScrollBar1.Value >= (VScrollBar1.Minimum + VScrollBar1.SmallChange) Then
                    VScrollBar1.Value -= VScrollBar1.SmallChange
                ElseIf VScrollBar1.Value > VScrollBar1.Minimum Then
                    VScrollBar1.Value = VScrollBar1.Minimum
                End If
            End If
        ElseIf direction = scrollDirection.Right Then
            If HScrollBar1.Visible Then
                Dim MaxCorr As Integer = HScrollBar1.Maximum - HScrollBar1.LargeChange + 1
                If HScrollBar1.Value <= (MaxCorr - HScrollBar1.SmallChange) Then
                    HScrollBar1.Value += HScrollBar1.SmallChange
                ElseIf HScrollBar1.Value < MaxCorr Then
                    HScrollBar1.Value = MaxCorr
                End If
            End If
        ElseIf direction = scrollDirection.Down Then
            If VScrollBar1.Visible Then
                Dim MaxCorr As Integer = VScrollBar1.Maximum - VScrollBar1.LargeChange + 1
                If VScrollBar1.Value <= (MaxCorr - VScrollBar1.SmallChange) Then
                    VScrollBar1.Value += VScrollBar1.SmallChange
                ElseIf VScrollBar1.Value < MaxCorr Then
                    VScrollBar1.Value = MaxCorr
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Moves by pixel deltas, where positive values scroll right and down. A move past either end
    ''' stops at that end, and an axis with a hidden bar is ignored.
    ''' </summary>
    Public Shadows Sub Scroll(ByVal deltaX As Integer, ByVal deltaY As Integer)
        If _image Is Nothing Then Exit Sub
        If deltaX > 0 Then
            If HScrollBar1.Visible Then
                Dim MaxCorr As Integer = HScrollBar1.Maximum - HScrollBar1.LargeChange + 1
                If HScrollBar1.Value <= (MaxCorr - deltaX) Then
                    HScrollBar1.Value += deltaX
                ElseIf HScrollBar1.Value < MaxCorr Then
                    HScrollBar1.Value = MaxCorr
                End If
            End If
        ElseIf deltaX < 0 Then
            If HScrollBar1.Visible Then
                If HScrollBar1.Value >= (HScrollBar1.Minimum - deltaX) Then
                    HScrollBar1.Value += deltaX
                ElseIf HScrollBar1.Value > HScrollBar1.Minimum Then
                    HScrollBar1.Value = HScrollBar1.Minimum
                End If
            End If
        End If
        If deltaY > 0 Then
            If VScrollBar1.Visible Then
                Dim MaxCorr As Integer = VScrollBar1.Maximum - VScrollBar1.LargeChange + 1
                If VScrollBar1.Value <= (MaxCorr - deltaY) Then
                    VScrollBar1.Value += deltaY
                ElseIf VScrollBar1.Value < MaxCorr Then
                    VScrollBar1.Value = MaxCorr
                End If
            End If
        ElseIf deltaY < 0 Then
            If VScrollBar1.Visible Then
                If VScrollBar1.Value >= (VScrollBar1.Minimum - deltaY) Then
                    VScrollBar1.Value += deltaY
                ElseIf VScrollBar1.Value > VScrollBar1.Minimum Then
                    VScrollBar1.Value = VScrollBar1.Minimum
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Arrow keys pressed while a scroll bar has focus go through the panel's OnKeyDown, with the
    ''' same repeat filter as the panel.
    ''' </summary>
    Private Sub HScrollBar1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles HScrollBar1.KeyDown
        OnKeyDown(e)
    End Sub

    Private Sub VScrollBar1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles VScrollBar1.KeyDown
        OnKeyDown(e)
    End Sub

    ''' <summary>
    ''' The arrows scroll the picture, so they are not used to move the focus on.
    ''' </summary>
    Protected Overrides Function IsInputKey(ByVal keyData As Keys) As Boolean
        If keyData = Keys.Left Or keyData = Keys.Right Or keyData = Keys.Up Or keyData = Keys.Down Then Return True
        Return MyBase.IsInputKey(keyData)
    End Function

    Protected Overrides Sub OnKeyDown(ByVal e As System.Windows.Forms.KeyEventArgs)
        If e.Handled Then Exit Sub
        ' A press of the same key within 1 ms of the last handled one is marked handled and
        ' dropped.
        If (DateTime.Now < lastKeyDownTime.AddMilliseconds(1)) And (e.KeyCode = lastKeyDownCode) Then
            e.Handled = True
            Exit Sub
        End If
        If e.KeyCode = Keys.Left Then
            ' An arrow is handled only when there is an image and the matching bar is shown.
            ' Otherwise it stays unhandled for the base class.
            If (_image IsNot Nothing) And HScrollBar1.Visible Then
                Scroll(scrollDirection.Left)
                e.Handled = True
                lastKeyDownTime = DateTime.Now
                lastKeyDownCode = e.KeyCode
            End If
        ElseIf e.KeyCode = Keys.Up Then
            If (_image IsNot Nothing) And VScrollBar1.Visible Then
                Scroll(scrollDirection.Up)
                e.Handled = True
                lastKeyDownTime = DateTime.Now
                lastKeyDownCode = e.KeyCode
            End If
        ElseIf e.KeyCode = Keys.Right Then
            If (_image IsNot Nothing) And HScrollBar1.Visible Then
                Scroll(scrollDirection.Right)
                e.Handled = True
                lastKeyDownTime = DateTime.Now
                lastKeyDownCode = e.KeyCode
            End If
        ElseIf e.KeyCode = Keys.Down Then
            If (_image IsNot Nothing) And VScrollBar1.Visible Then
                Scroll(scrollDirection.Down)
                e.Handled = True
                lastKeyDownTime = DateTime.Now
                lastKeyDownCode = e.KeyCode
            End If
        End If
        ' The base handler runs even for handled arrows, so KeyDown subscribers still see them
        ' with Handled set.
        MyBase.OnKeyDown(e)
    End Sub

    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        MyBase.OnPaint(e)
        ' Clipping to the invalidated rectangle limits drawing to the area being repainted.
        ' DrawImage does not dispose this Graphics because it did not create it.
        e.Graphics.SetClip(e.ClipRectangle)
        DrawImage(e.Graphics)
    End Sub

    Protected Overrides Sub OnSizeChanged(ByVal e As System.EventArgs)
        MyBase.OnSizeChanged(e)
        If _image Is Nothing Then Exit Sub
        If Me.ParentForm.WindowState = FormWindowState.Minimized Then Exit Sub
        Try
            SizeChanging = True
            ' Fit mode needs a new scale and a full redraw. The other modes keep their scale and
            ' only need the bars resized. The Finally block clears SizeChanging even if a step
            ' throws.
            If _scaleMode = scaleMode.Fit Then
                _scale = GetFittingScale()
                DrawImage()
            Else
                RefreshScrollBars()
            End If
        Finally
            SizeChanging = False
        End Try
    End Sub


    Protected Overrides Sub OnMouseMove(ByVal e As System.Windows.Forms.MouseEventArgs)
        MyBase.OnMouseMove(e)
        If MouseDragging Then OnMouseScrollMove(e)
    End Sub

    Protected Overrides Sub OnMouseDown(ByVal e As System.Windows.Forms.MouseEventArgs)
        MyBase.OnMouseDown(e)
        ' A left press starts a drag even without an image; Scroll then returns at once.
        If e.Button = MouseButtons.Left Then OnMouseScrollEnter(e)
    End Sub


    Protected Overrides Sub OnMouseLeave(ByVal e As System.EventArgs)
        MyBase.OnMouseLeave(e)
        If MouseDragging Then OnMouseScrollLeave(e)
    End Sub

    Protected Overrides Sub OnMouseUp(ByVal e As System.Windows.Forms.MouseEventArgs)
        MyBase.OnMouseUp(e)
        If (e.Button = MouseButtons.Left) AndAlso MouseDragging Then OnMouseScrollLeave(e)
    End Sub

    Protected Sub OnMouseScrollEnter(ByVal e As System.Windows.Forms.MouseEventArgs)
        MouseDragging = True
        MouseX = e.X
        MouseY = e.Y
        RaiseEvent MouseScrollEnter(Me, e)
    End Sub


    Protected Sub OnMouseScrollMove(ByVal e As System.Windows.Forms.MouseEventArgs)
        ' The delta is the old position minus the new one, so the image follows the pointer:
        ' moving right by 20 lowers the horizontal value by 20. The stored position is updated
        ' even when the scroll stops at an end, so reversing direction responds at once.
        Scroll(MouseX - e.X, MouseY - e.Y)
        MouseX = e.X
        MouseY = e.Y
        RaiseEvent MouseScrollMove(Me, e)
    End Sub

    Protected Sub OnMouseScrollLeave(ByVal e As EventArgs)
        ' Both leaving the control and releasing the left button end the drag here.
        MouseDragging = False
        RaiseEvent MouseScrollLeave(Me, e)
    End Sub

    Public Overrides Sub Refresh()
        MyBase.Refresh()
    End Sub

    Private Sub ImagePanel_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
    End Sub

    ''' <summary>
    ''' X and Y carry the scroll position; XChanged and YChanged tell which axis moved. The bar
    ''' handlers set one of them, while RefreshScrollBars may set both.
    ''' </summary>
    Public Class ScrollChangedEventArgs
        Inherits EventArgs
        Public X As Integer
        Public Y As Integer
        Public XChanged As Boolean
        Public YChanged As Boolean
        Public Sub New(ByVal X As Integer, ByVal Y As Integer, ByVal XChanged As Boolean, ByVal YChanged As Boolean)
            Me.X = X
            Me.Y = Y
            Me.XChanged = XChanged
            Me.YChanged = YChanged
        End Sub
        Public Sub New(ByVal point As Point, ByVal XChanged As Boolean, ByVal YChanged As Boolean)
            X = point.X
            Y = point.Y
            Me.XChanged = XChanged
            Me.YChanged = YChanged
        End Sub
    End Class

End Class
