''' <summary>
''' The options: the dialog, and how they are stored and read back at the next start.
''' </summary>
Public Class OptionsTests

    Private Shared Function Current() As Object()
        Return {Options.ZoomStep, Options.FullPath, Options.Interpolation, Options.OnDelete, Options.StartTile,
                Options.InitialFolderType, Options.InitialFolder, Options.CopyToInitialFolderType, Options.CopyToInitialFolder,
                Options.MoveToInitialFolderType, Options.MoveToInitialFolder}
    End Function

    <Fact>
    Public Sub SavedOptionsAreReadBackAtTheNextStart()
        If Isolated.Forward(Me) Then Return
        Options.ZoomStep = 25
        Options.FullPath = True
        Options.Interpolation = Options.InterpolationMode.HighFidelity
        Options.OnDelete = Options.DeletionAction.Delete
        Options.StartTile = Options.TileMode.Horizontal
        Options.InitialFolderType = InitialFolderType.ALWAYS_ID
        Options.InitialFolder = "/pictures"
        Options.CopyToInitialFolderType = InitialFolderType.LAST_USED_ID
        Options.CopyToInitialFolder = "/copies"
        Options.MoveToInitialFolderType = InitialFolderType.ALWAYS_ID
        Options.MoveToInitialFolder = "/moves"
        Options.Save()
        Dim saved As Object() = Current()
        Options.ZoomStep = 10
        Options.FullPath = False
        Options.Interpolation = Options.InterpolationMode.None
        Options.OnDelete = Options.DeletionAction.MoveToRecycleBin
        Options.StartTile = Options.TileMode.None
        Options.InitialFolderType = InitialFolderType.START_WITH_ID
        Options.InitialFolder = ""
        Options.CopyToInitialFolderType = InitialFolderType.START_WITH_ID
        Options.CopyToInitialFolder = ""
        Options.MoveToInitialFolderType = InitialFolderType.START_WITH_ID
        Options.MoveToInitialFolder = ""
        Options.Load()
        Assert.Equal(saved, Current())
    End Sub

    <Fact>
    Public Sub LoadFallsBackOnValuesItDoesNotKnow()
        If Isolated.Forward(Me) Then Return
        Settings.SetIntSetting(False, Options.SECTION_OPTIONS, "ZoomStep", 100)
        Settings.SetStrSetting(False, Options.SECTION_OPTIONS, "Interpolation", "Smooth")
        Settings.SetStrSetting(False, Options.SECTION_OPTIONS, "StartTile", "Diagonal")
        Settings.SetStrSetting(False, Options.SECTION_OPTIONS, "DeletionAction", "Shred")
        For Each name As String In {"InitialFolderType", "CopyToInitialFolderType", "MoveToInitialFolderType"}
            Settings.SetStrSetting(False, Options.SECTION_OPTIONS, name, "Home")
        Next
        Options.Load()
        Assert.Equal({10, Options.InterpolationMode.None, Options.TileMode.None, Options.DeletionAction.MoveToRecycleBin},
                     {Options.ZoomStep, CObj(Options.Interpolation), CObj(Options.StartTile), CObj(Options.OnDelete)})
        Assert.Equal({"StartWith", "StartWith", "StartWith"}, {Options.InitialFolderType, Options.CopyToInitialFolderType, Options.MoveToInitialFolderType})
        ' names are known whatever their case
        Settings.SetIntSetting(False, Options.SECTION_OPTIONS, "ZoomStep", 0)
        Settings.SetStrSetting(False, Options.SECTION_OPTIONS, "Interpolation", "highquality")
        Settings.SetStrSetting(False, Options.SECTION_OPTIONS, "StartTile", "HORIZONTAL")
        Settings.SetStrSetting(False, Options.SECTION_OPTIONS, "DeletionAction", "delete")
        Options.Load()
        Assert.Equal({10, Options.InterpolationMode.HighQuality, Options.TileMode.Horizontal, Options.DeletionAction.Delete},
                     {Options.ZoomStep, CObj(Options.Interpolation), CObj(Options.StartTile), CObj(Options.OnDelete)})
    End Sub

    <Fact>
    Public Sub DialogAcceptsZoomStepsFrom1To99Only()
        If Isolated.Forward(Me) Then Return
        Dim dialog As New FormOptions()
        dialog.Show()
        For Each wrong As String In {"0", "100", "", "5a"}
            dialog.TextBoxZoomStep.Text = wrong
            Assert.Equal({"Zoom step should be an integer value in the range 1-99."}, Dialogs.Answer(Sub() dialog.ButtonOK.PerformClick()))
            Assert.True(dialog.Visible)
        Next
        dialog.TextBoxZoomStep.Text = "05"
        dialog.ButtonOK.PerformClick()
        Assert.False(dialog.Visible)
        Assert.Equal(5, Settings.GetIntSetting(False, Options.SECTION_OPTIONS, "ZoomStep"))
    End Sub

    <Fact>
    Public Sub DialogStoresTheChoicesRefreshesWindowsAndRestoresDefaultsWhenAsked()
        If Isolated.Forward(Me) Then Return
        Dim main As TestMain = ShowMain()
        Dim file As String = WriteImage(NewFolder(), "a.png")
        main.Drop(file)
        Dim copyBoxEnabled As Boolean = True
        Dialogs.Answer(Sub() main.MenuItemOptions.PerformClick(),
            Sub(box)
                Dim dialog As FormOptions = CType(box, FormOptions)
                dialog.CheckBoxFullPath.Checked = True
                dialog.RadioButtonStartTileNone.Checked = True
                dialog.ComboBoxMoveToInitialFolderType.SelectedValue = InitialFolderType.ALWAYS_ID
                dialog.ComboBoxCopyToInitialFolderType.SelectedValue = InitialFolderType.LAST_USED_ID
                copyBoxEnabled = dialog.TextBoxCopyToInitialFolder.Enabled
                dialog.ButtonOK.PerformClick()
            End Sub)
        Assert.False(copyBoxEnabled)
        Assert.Equal(file, main.Active.Text)
        ' read back as at the next start
        Options.Load()
        Dim again As New FormOptions()
        again.Show()
        Assert.Equal({"Always", "LastUsed"}, {again.ComboBoxMoveToInitialFolderType.SelectedValue, again.ComboBoxCopyToInitialFolderType.SelectedValue})
        Assert.True(again.RadioButtonStartTileNone.Checked)
        ' Default asks first, and changes nothing unless the answer is Yes
        Dialogs.Answer(Sub() again.ButtonDefault.PerformClick(), Sub(box) box.DialogResult = DialogResult.No)
        Assert.True(again.CheckBoxFullPath.Checked)
        Assert.Equal({"Restore options to default values?"}, Dialogs.Answer(Sub() again.ButtonDefault.PerformClick(), Sub(box) box.DialogResult = DialogResult.Yes))
        Assert.False(again.CheckBoxFullPath.Checked)
        Assert.True(again.RadioButtonStartTileVertical.Checked)
        Assert.Equal({"StartWith", "StartWith"}, {again.ComboBoxMoveToInitialFolderType.SelectedValue, again.ComboBoxCopyToInitialFolderType.SelectedValue})
    End Sub

End Class
