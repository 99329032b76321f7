''' <summary>
''' The rules that the main window's commands rest on.
''' </summary>
Public Class RulesTests

    ''' <summary>
    ''' Two requests of Wait need two releases, Wait shows over Hand while both are held, and a
    ''' release with no request left is ignored, so a later single request of Hand still takes
    ''' effect.
    ''' </summary>
    <Fact>
    Public Sub CursorShowsWaitOverHandAndIgnoresAReleaseWithoutRequest()
        ' When Isolated.Forward returns True, the rest of the test body is skipped.
        If Isolated.Forward(Me) Then Return
        Dim window As New Form()
        window.Show()
        UI.RequestCursorStyle(UI.CursorStyle.Hand)
        Assert.Equal(Cursors.Hand, window.Cursor)
        UI.RequestCursorStyle(UI.CursorStyle.Wait)
        UI.RequestCursorStyle(UI.CursorStyle.Wait)
        ' One of the two Wait requests is still held, so the cursor must stay the wait cursor.
        UI.ReleaseCursorStyle(UI.CursorStyle.Wait)
        Assert.Equal(Cursors.WaitCursor, window.Cursor)
        UI.ReleaseCursorStyle(UI.CursorStyle.Wait)
        Assert.Equal(Cursors.Hand, window.Cursor)
        UI.ReleaseCursorStyle(UI.CursorStyle.Hand)
        ' This second release of Hand has no request behind it, yet the cursor only falls back to
        ' the default.
        UI.ReleaseCursorStyle(UI.CursorStyle.Hand)
        Assert.Equal(Cursors.Default, window.Cursor)
        ' The extra release before this left no debt, so one request is enough to show Hand again.
        UI.RequestCursorStyle(UI.CursorStyle.Hand)
        Assert.Equal(Cursors.Hand, window.Cursor)
    End Sub

    <Fact>
    Public Sub ExposureTextsShowFractionsWholeNumbersAndNothingWhenUnknown()
        If Isolated.Forward(Me) Then Return
        Dim info As New ImageInformation()
        ' A new ImageInformation with neither value set gives an empty text for both.
        Assert.Equal({"", ""}, {info.ExposureTimeToString(), info.ExposureCompensationToString()})
        Dim times As New List(Of String), compensations As New List(Of String)
        ' Each pair is numerator and denominator: 1/125 stays a fraction, 2/1 becomes the whole
        ' number 2, and 5/2 becomes the decimal 2.5.
        For Each value As Integer() In {({1, 125}), ({2, 1}), ({5, 2})}
            info.ExposureTime = New Rational With {.Numerator = value(0), .Denominator = value(1)}
            times.Add(info.ExposureTimeToString())
        Next
        ' Compensations get three leading spaces and an explicit sign, and -4/2 reduces to the
        ' whole number -2.
        For Each value As Integer() In {({1, 3}), ({2, 1}), ({-2, 3}), ({-4, 2})}
            info.ExposureCompensation = New Rational With {.Numerator = value(0), .Denominator = value(1)}
            compensations.Add(info.ExposureCompensationToString())
        Next
        Assert.Equal({"1/125 s", "2 s", "2.5 s"}, times)
        Assert.Equal({"   +1/3", "   +2", "   -2/3", "   -2"}, compensations)
    End Sub

    <Fact>
    Public Sub ImagePanelKeepsTheScaleWithinItsLimitsAndRefusesTinyImages()
        If Isolated.Forward(Me) Then Return
        Dim window As New Form(), panel As New ImagePanel()
        window.Controls.Add(panel)
        window.Show()
        panel.SetImage(New Bitmap(100, 50))
        ' The scale is clamped from below to 1/50, which maps the 50-pixel side of the 100x50
        ' image to one pixel.
        panel.SetManualScale(0.0001F)
        Assert.Equal(1 / 50.0F, panel.GetScale, 5)
        ' The scale is clamped from above to 65535/100, which maps the 100-pixel side to 65535
        ' pixels.
        panel.SetManualScale(10000.0F)
        Assert.Equal(65535 / 100.0F, panel.GetScale, 3)
        ' Both sides must be at least 2 pixels, so 1x1 and 2x1 are refused and 2x2 is accepted.
        Assert.Equal("Image is too small.", Assert.Throws(Of ArgumentException)(Sub() panel.SetImage(New Bitmap(1, 1))).Message)
        Assert.Equal("Image is too small.", Assert.Throws(Of ArgumentException)(Sub() panel.SetImage(New Bitmap(2, 1))).Message)
        panel.SetImage(New Bitmap(2, 2))
        Assert.Equal(New Size(2, 2), panel.GetImageSize)
    End Sub

    <Fact>
    Public Sub OpenDialogStartsInTheFolderThatTheOptionsGive()
        If Isolated.Forward(Me) Then Return
        Dim main As TestMain = ShowMain()
        Dim always As String = NewFolder(), session As String = NewFolder(), lastUsed As String = NewFolder()
        Dim starts As New List(Of String)
        Options.InitialFolder = always
        Preferences.LastUsedFolder = lastUsed
        ' ALWAYS and START_WITH both start in Options.InitialFolder, while LAST_USED starts in
        ' Preferences.LastUsedFolder.
        For Each type As String In {InitialFolderType.ALWAYS_ID, InitialFolderType.START_WITH_ID, InitialFolderType.LAST_USED_ID}
            Options.InitialFolderType = type
            ' Ctrl+O opens the file dialog, which is cancelled once its starting folder has been
            ' set.
            Dialogs.Answer(Sub() main.Press(Keys.O Or Keys.Control), Sub(box) box.DialogResult = DialogResult.Cancel)
            starts.Add(main.OpenFileDialog1.InitialDirectory)
        Next
        ' a folder used in this session wins over the start folder
        [Global].lastUsedFolderInSession = session
        Options.InitialFolderType = InitialFolderType.START_WITH_ID
        Dialogs.Answer(Sub() main.Press(Keys.O Or Keys.Control), Sub(box) box.DialogResult = DialogResult.Cancel)
        starts.Add(main.OpenFileDialog1.InitialDirectory)
        Assert.Equal({always, always, lastUsed, session}, starts)
    End Sub

End Class
