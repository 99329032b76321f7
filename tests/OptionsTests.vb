''' <summary>
''' The options: the dialog, and how they are stored and read back at the next start.
''' </summary>
Public Class OptionsTests

    ''' <summary>
    ''' Boxed in a fixed order so that one Assert.Equal compares every option. Apply must use the
    ''' same order.
    ''' </summary>
    Private Shared Function Current() As Object()
        Return {Options.ZoomStep, Options.FullPath, Options.Interpolation, Options.OnDelete, Options.StartTile,
                Options.InitialFolderType, Options.InitialFolder, Options.CopyToInitialFolderType, Options.CopyToInitialFolder,
                Options.MoveToInitialFolderType, Options.MoveToInitialFolder}
    End Function

    ''' <summary>
    ''' Sets every option, in the order of Current.
    ''' </summary>
    Private Shared Sub Apply(ByVal values As Object())
        ' Each index must match its place in Current, so a new option needs an entry in both.
        Options.ZoomStep = CInt(values(0))
        Options.FullPath = CBool(values(1))
        Options.Interpolation = CType(values(2), Options.InterpolationMode)
        Options.OnDelete = CType(values(3), Options.DeletionAction)
        Options.StartTile = CType(values(4), Options.TileMode)
        Options.InitialFolderType = CStr(values(5))
        Options.InitialFolder = CStr(values(6))
        Options.CopyToInitialFolderType = CStr(values(7))
        Options.CopyToInitialFolder = CStr(values(8))
        Options.MoveToInitialFolderType = CStr(values(9))
        Options.MoveToInitialFolder = CStr(values(10))
    End Sub

    <Fact>
    Public Sub SavedOptionsAreReadBackAtTheNextStart()
        If Isolated.Forward(Me) Then Return
        Dim chosen As Object() = {25, True, Options.InterpolationMode.HighFidelity, Options.DeletionAction.Delete, Options.TileMode.Horizontal,
                                  "Always", "/pictures", "LastUsed", "/copies", "Always", "/moves"}
        ' Every value chosen here differs from the one set after Save, so the final compare can
        ' pass only if Load reads what Save stored.
        Apply(chosen)
        Options.Save()
        ' These values overwrite the in-memory options, so the assert tests what was stored, not
        ' what is still held.
        Apply({10, False, Options.InterpolationMode.None, Options.DeletionAction.MoveToRecycleBin, Options.TileMode.None,
               "StartWith", "", "StartWith", "", "StartWith", ""})
        Options.Load()
        Assert.Equal(chosen, Current())
    End Sub

    <Fact>
    Public Sub LoadFallsBackOnValuesItDoesNotKnow()
        If Isolated.Forward(Me) Then Return
        ' 100 is outside the 1–99 range that the dialog test checks, and Load is expected to give
        ' 10 for it.
        Settings.SetIntSetting(False, Options.SECTION_OPTIONS, "ZoomStep", 100)
        Settings.SetStrSetting(False, Options.SECTION_OPTIONS, "Interpolation", "Smooth")
        Settings.SetStrSetting(False, Options.SECTION_OPTIONS, "StartTile", "Diagonal")
        Settings.SetStrSetting(False, Options.SECTION_OPTIONS, "DeletionAction", "Shred")
        ' "Home" is not a folder type that Load knows, so each of the three types falls back to
        ' "StartWith".
        For Each name As String In {"InitialFolderType", "CopyToInitialFolderType", "MoveToInitialFolderType"}
            Settings.SetStrSetting(False, Options.SECTION_OPTIONS, name, "Home")
        Next
        Options.Load()
        Assert.Equal({10, Options.InterpolationMode.None, Options.TileMode.None, Options.DeletionAction.MoveToRecycleBin},
                     {Options.ZoomStep, CObj(Options.Interpolation), CObj(Options.StartTile), CObj(Options.OnDelete)})
        Assert.Equal({"StartWith", "StartWith", "StartWith"}, {Options.InitialFolderType, Options.CopyToInitialFolderType, Options.MoveToInitialFolderType})
        ' a yes/no value that isn't stored yet gives the caller's default
        Assert.Equal({True, False}, {Settings.GetBoolSetting(False, Options.SECTION_OPTIONS, "NotStored", True), Settings.GetBoolSetting(False, Options.SECTION_OPTIONS, "NotStored", False)})
        ' names are known whatever their case
        Settings.SetIntSetting(False, Options.SECTION_OPTIONS, "ZoomStep", 0)
        ' 0 is also outside the range and gives 10, while the three names below differ from the
        ' enum names only in case.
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
        ' "0" and "100" lie just outside the range, "" is empty, and "5a" is not an integer.
        For Each wrong As String In {"0", "100", "", "5a"}
            dialog.TextBoxZoomStep.Text = wrong
            ' Each wrong value gives the same warning, and the dialog stays open so the value can
            ' be corrected.
            Assert.Equal({"Zoom step should be an integer value in the range 1-99."}, Dialogs.Answer(Sub() dialog.ButtonOK.PerformClick()))
            Assert.True(dialog.Visible)
        Next
        ' "05" parses as 5, so a leading zero is accepted.
        dialog.TextBoxZoomStep.Text = "05"
        dialog.ButtonOK.PerformClick()
        Assert.False(dialog.Visible)
        ' Read from the stored settings: OK writes the value, not only the in-memory option.
        Assert.Equal(5, Settings.GetIntSetting(False, Options.SECTION_OPTIONS, "ZoomStep"))
    End Sub

    <Fact>
    Public Sub DialogStoresTheChoicesRefreshesWindowsAndRestoresDefaultsWhenAsked()
        If Isolated.Forward(Me) Then Return
        Dim main As TestMain = ShowMain()
        Dim file As String = WriteImage(NewFolder(), "a.png")
        main.Drop(file)
        ' Filled inside the modal dialog's callback and asserted only after Answer returns.
        Dim copyBoxEnabled As Boolean = True, buttonsOutside As New List(Of String)
        Dialogs.Answer(Sub() main.MenuItemOptions.PerformClick(),
            Sub(box)
                Dim dialog As FormOptions = CType(box, FormOptions)
                For Each button As Button In {dialog.ButtonSelectInitialFolder, dialog.ButtonSelectCopyToInitialFolder, dialog.ButtonSelectMoveToInitialFolder}
                    ' The page's client rectangle and the button bounds are both in the page's
                    ' coordinates.
                    If Not dialog.TabPageFile.ClientRectangle.Contains(button.Bounds) Then buttonsOutside.Add(button.Name & " " & button.Bounds.ToString())
                Next
                dialog.CheckBoxFullPath.Checked = True
                dialog.RadioButtonStartTileNone.Checked = True
                dialog.ComboBoxMoveToInitialFolderType.SelectedValue = InitialFolderType.ALWAYS_ID
                dialog.ComboBoxCopyToInitialFolderType.SelectedValue = InitialFolderType.LAST_USED_ID
                ' Read before OK. Last-used for copy is expected to disable the copy folder text
                ' box.
                copyBoxEnabled = dialog.TextBoxCopyToInitialFolder.Enabled
                dialog.ButtonOK.PerformClick()
            End Sub)
        ' the folder buttons stand inside their page
        Assert.Empty(buttonsOutside)
        Assert.False(copyBoxEnabled)
        ' FullPath was checked, so the open window is expected to show the whole path at once.
        Assert.Equal(file, main.Active.Text)
        ' read back as at the next start
        Options.Load()
        Dim again As New FormOptions()
        again.Show()
        Assert.Equal({"Always", "LastUsed"}, {again.ComboBoxMoveToInitialFolderType.SelectedValue, again.ComboBoxCopyToInitialFolderType.SelectedValue})
        Assert.True(again.RadioButtonStartTileNone.Checked)
        ' Default asks first, and changes nothing unless the answer is Yes
        Dialogs.Answer(Sub() again.ButtonDefault.PerformClick(), Sub(box) box.DialogResult = DialogResult.No)
        ' No leaves the checkbox as the earlier OK stored it.
        Assert.True(again.CheckBoxFullPath.Checked)
        Assert.Equal({"Restore options to default values?"}, Dialogs.Answer(Sub() again.ButtonDefault.PerformClick(), Sub(box) box.DialogResult = DialogResult.Yes))
        Assert.False(again.CheckBoxFullPath.Checked)
        ' Vertical is the default start tile.
        Assert.True(again.RadioButtonStartTileVertical.Checked)
        Assert.Equal({"StartWith", "StartWith"}, {again.ComboBoxMoveToInitialFolderType.SelectedValue, again.ComboBoxCopyToInitialFolderType.SelectedValue})
    End Sub

End Class
