' Lets the user edit the program's settings: the controls are filled from Options when the dialog
' loads and written back to Options only when OK is pressed and the zoom step passes validation.
' After writing, the OK handler clears stored and in-session last-used folders according to each
' chosen folder type, then calls Options.Save. The Default button resets only the controls, so
' nothing changes in Options until OK follows. Three folder-browse handlers fill the folder boxes,
' and three combo handlers enable each folder box and its button for every type except last-used.
Imports System.IO


Public Class FormOptions

    Public Sub New()
        InitializeComponent()
        ' The dialog has a fixed size, so the right anchors matter only while it scales, and Mono
        ' applies those of the hidden page once more after scaling: the folder boxes grew past
        ' the page and pushed their "..." buttons out of sight.
        For Each pageControl As Control In TabPageFile.Controls
            pageControl.Anchor = AnchorStyles.Top Or AnchorStyles.Left
        Next
    End Sub

    ''' <summary>
    ''' MyBase.OnLoad runs first, so Load event handlers run before the fields are filled. Any
    ''' exception skips the remaining assignments, and those controls keep their designer values.
    ''' </summary>
    Protected Overrides Sub OnLoad(ByVal e As EventArgs)
        MyBase.OnLoad(e)

        Try
            ' The number is turned into text by implicit conversion, and ButtonOK_Click converts
            ' it back the same way.
            TextBoxZoomStep.Text = Options.ZoomStep
            CheckBoxFullPath.Checked = Options.FullPath
            ' Every OnDelete value other than Delete shows as a ticked recycle-bin box, and saving
            ' maps that tick to MoveToRecycleBin.
            If Options.OnDelete = Options.DeletionAction.Delete Then
                CheckBoxRecycleBin.Checked = False
            Else
                CheckBoxRecycleBin.Checked = True
            End If
            ' An interpolation mode other than the two named ones falls through to the None
            ' button; start tile below follows the same pattern.
            If Options.Interpolation = Options.InterpolationMode.HighQuality Then
                RadioButtonInterpolationHighQuality.Checked = True
            ElseIf Options.Interpolation = Options.InterpolationMode.HighFidelity Then
                RadioButtonInterpolationHighFidelity.Checked = True
            Else
                RadioButtonInterpolationNone.Checked = True
            End If
            If Options.StartTile = Options.TileMode.Horizontal Then
                RadioButtonStartTileHorizontal.Checked = True
            ElseIf Options.StartTile = Options.TileMode.Vertical Then
                RadioButtonStartTileVertical.Checked = True
            Else
                RadioButtonStartTileNone.Checked = True
            End If
            ' Each combo is filled by InitComboBox before its SelectedValue is set, because
            ' SelectedValue can only match an item the combo already holds.
            InitialFolderType.InitComboBox(ComboBoxInitialFolderType)
            ComboBoxInitialFolderType.SelectedValue = Options.InitialFolderType
            TextBoxInitialFolder.Text = Options.InitialFolder
            InitialFolderType.InitComboBox(ComboBoxCopyToInitialFolderType)
            ComboBoxCopyToInitialFolderType.SelectedValue = Options.CopyToInitialFolderType
            TextBoxCopyToInitialFolder.Text = Options.CopyToInitialFolder
            InitialFolderType.InitComboBox(ComboBoxMoveToInitialFolderType)
            ComboBoxMoveToInitialFolderType.SelectedValue = Options.MoveToInitialFolderType
            TextBoxMoveToInitialFolder.Text = Options.MoveToInitialFolder
        Catch exc As Exception
            UI.ShowException(Me, exc)
        End Try

    End Sub

#Region " Handlers "

    ''' <summary>
    ''' Nothing is written unless ValidateOptions returns True; on False the dialog stays open with
    ''' focus on the zoom box.
    ''' </summary>
    Private Sub ButtonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOK.Click

        Try
            If (ValidateOptions()) Then
                ' The text is converted to a number implicitly; ValidateOptions has already made
                ' sure it holds only digits and falls within range.
                Options.ZoomStep = TextBoxZoomStep.Text
                Options.FullPath = CheckBoxFullPath.Checked
                If CheckBoxRecycleBin.Checked Then
                    Options.OnDelete = Options.DeletionAction.MoveToRecycleBin
                Else
                    Options.OnDelete = Options.DeletionAction.Delete
                End If
                If RadioButtonInterpolationHighQuality.Checked Then
                    Options.Interpolation = Options.InterpolationMode.HighQuality
                ElseIf RadioButtonInterpolationHighFidelity.Checked Then
                    Options.Interpolation = Options.InterpolationMode.HighFidelity
                Else
                    Options.Interpolation = Options.InterpolationMode.None
                End If
                If RadioButtonStartTileHorizontal.Checked Then
                    Options.StartTile = Options.TileMode.Horizontal
                ElseIf RadioButtonStartTileVertical.Checked Then
                    Options.StartTile = Options.TileMode.Vertical
                Else
                    Options.StartTile = Options.TileMode.None
                End If
                Options.InitialFolderType = ComboBoxInitialFolderType.SelectedValue
                Options.InitialFolder = TextBoxInitialFolder.Text
                Options.CopyToInitialFolderType = ComboBoxCopyToInitialFolderType.SelectedValue
                Options.CopyToInitialFolder = TextBoxCopyToInitialFolder.Text
                Options.MoveToInitialFolderType = ComboBoxMoveToInitialFolderType.SelectedValue
                Options.MoveToInitialFolder = TextBoxMoveToInitialFolder.Text
                ' String.Compare with True ignores case. The stored last-used folder is cleared
                ' for any type other than last-used, while the session value below is cleared only
                ' for the always type.
                If String.Compare(Options.InitialFolderType, InitialFolderType.LAST_USED_ID, True) <> 0 Then
                    Preferences.LastUsedFolder = ""
                End If
                If String.Compare(Options.InitialFolderType, InitialFolderType.ALWAYS_ID, True) = 0 Then
                    lastUsedFolderInSession = ""
                End If
                If String.Compare(Options.CopyToInitialFolderType, InitialFolderType.LAST_USED_ID, True) <> 0 Then
                    Preferences.LastUsedCopyToFolder = ""
                End If
                If String.Compare(Options.CopyToInitialFolderType, InitialFolderType.ALWAYS_ID, True) = 0 Then
                    lastUsedCopyToFolderInSession = ""
                End If
                If String.Compare(Options.MoveToInitialFolderType, InitialFolderType.LAST_USED_ID, True) <> 0 Then
                    Preferences.LastUsedMoveToFolder = ""
                End If
                If String.Compare(Options.MoveToInitialFolderType, InitialFolderType.ALWAYS_ID, True) = 0 Then
                    lastUsedMoveToFolderInSession = ""
                End If
                ' Save runs only after every field is assigned, and the dialog then closes with OK
                ' so the caller can tell that settings changed.
                Options.Save()
                Me.DialogResult = DialogResult.OK
                Me.Close()
            End If
        Catch exc As Exception
            UI.ShowException(Me, exc)
        End Try

    End Sub

    ''' <summary>
    ''' The digit scan runs first so that text such as "1.5", "-3" or " 7" is refused before
    ''' conversion. Empty text skips the loop, then fails to convert, and that exception is caught
    ''' too. For "150" the scan passes, and the range test then fails if 150 exceeds MAX_ZOOM_STEP.
    ''' Any failure, overflow included, ends in the same warning and returns False.
    ''' </summary>
    Private Function ValidateOptions() As Boolean

        Try
            Dim i As Integer
            For i = 0 To TextBoxZoomStep.Text.Length - 1
                ' Char.IsDigit also accepts non-ASCII Unicode digits; if the conversion below
                ' rejects them, the Catch handles it like any other failure.
                If Not Char.IsDigit(TextBoxZoomStep.Text(i)) Then
                    Throw New Exception
                End If
            Next
            i = TextBoxZoomStep.Text
            If i < Options.MIN_ZOOM_STEP Or i > Options.MAX_ZOOM_STEP Then Throw New Exception
            Return True
        Catch exc As Exception
            UI.ShowWarning(Me, "Zoom step should be an integer value in the range 1-99.")
            TextBoxZoomStep.Focus()
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Only the controls are reset. Options is untouched, so Cancel after this keeps the stored
    ''' settings.
    ''' </summary>
    Private Sub ButtonDefault_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonDefault.Click

        Try
            ' Only Yes goes on, so No and Cancel both leave every field as it was.
            If MsgBox("Restore options to default values?", MsgBoxStyle.YesNoCancel + MsgBoxStyle.Question, Application.ProductName) <> MsgBoxResult.Yes Then Return
            ' Start tile resets to Vertical rather than None, and the folder boxes are emptied.
            ' Setting each combo's value also raises its SelectedIndexChanged handler, which
            ' updates the enabled state of the matching box and button.
            TextBoxZoomStep.Text = Options.DEFAULT_ZOOM_STEP
            CheckBoxFullPath.Checked = False
            CheckBoxRecycleBin.Checked = True
            RadioButtonInterpolationNone.Checked = True
            RadioButtonStartTileVertical.Checked = True
            ComboBoxInitialFolderType.SelectedValue = Options.DEFAULT_INITIAL_FOLDER_TYPE
            TextBoxInitialFolder.Text = ""
            ComboBoxCopyToInitialFolderType.SelectedValue = Options.DEFAULT_COPY_TO_INITIAL_FOLDER_TYPE
            TextBoxCopyToInitialFolder.Text = ""
            ComboBoxMoveToInitialFolderType.SelectedValue = Options.DEFAULT_MOVE_TO_INITIAL_FOLDER_TYPE
            TextBoxMoveToInitialFolder.Text = ""
        Catch exc As Exception
            UI.ShowException(Me, exc)
        End Try

    End Sub

    Private Sub ButtonHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonHelp.Click

        Help.ShowHelp(Me, Help.HelpTopic.Options)

    End Sub

    ''' <summary>
    ''' A form's OnKeyDown sees keys pressed in child controls only when KeyPreview is on. A key
    ''' already marked Handled is passed to the base without action.
    ''' </summary>
    Protected Overrides Sub OnKeyDown(ByVal e As System.Windows.Forms.KeyEventArgs)

        Try
            If (e.Handled) Then Return
            If e.KeyCode = Keys.F1 Then
                ' PerformClick sends F1 through the same handler as the Help button. Handled is
                ' set before the base call, so later KeyDown handlers can see the key was used.
                ButtonHelp.PerformClick()
                e.Handled = True
            End If
        Catch exc As Exception
            UI.ShowException(Me, exc)
        End Try
        ' The base call sits outside the Try, so the KeyDown event is raised even if showing help
        ' failed.
        MyBase.OnKeyDown(e)

    End Sub

    ''' <summary>
    ''' The browser starts at the desktop. The current text preselects a folder only when it names
    ''' an existing directory, and Cancel leaves the box unchanged.
    ''' </summary>
    Private Sub ButtonSelectInitialFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSelectInitialFolder.Click

        Try
            FolderBrowserDialog1.RootFolder = Environment.SpecialFolder.Desktop
            If Directory.Exists(TextBoxInitialFolder.Text) Then FolderBrowserDialog1.SelectedPath = TextBoxInitialFolder.Text
            If FolderBrowserDialog1.ShowDialog = DialogResult.OK Then TextBoxInitialFolder.Text = FolderBrowserDialog1.SelectedPath
        Catch exc As Exception
            UI.ShowException(Me, exc)
        End Try

    End Sub

    ''' <summary>
    ''' Same steps as the initial-folder picker, applied to the move-to box.
    ''' </summary>
    Private Sub ButtonSelectMoveToInitialFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSelectMoveToInitialFolder.Click

        Try
            FolderBrowserDialog1.RootFolder = Environment.SpecialFolder.Desktop
            If Directory.Exists(TextBoxMoveToInitialFolder.Text) Then FolderBrowserDialog1.SelectedPath = TextBoxMoveToInitialFolder.Text
            If FolderBrowserDialog1.ShowDialog = DialogResult.OK Then TextBoxMoveToInitialFolder.Text = FolderBrowserDialog1.SelectedPath
        Catch exc As Exception
            UI.ShowException(Me, exc)
        End Try

    End Sub

    ''' <summary>
    ''' Same steps as the initial-folder picker, applied to the copy-to box.
    ''' </summary>
    Private Sub ButtonSelectCopyToInitialFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSelectCopyToInitialFolder.Click

        Try
            FolderBrowserDialog1.RootFolder = Environment.SpecialFolder.Desktop
            If Directory.Exists(TextBoxCopyToInitialFolder.Text) Then FolderBrowserDialog1.SelectedPath = TextBoxCopyToInitialFolder.Text
            If FolderBrowserDialog1.ShowDialog = DialogResult.OK Then TextBoxCopyToInitialFolder.Text = FolderBrowserDialog1.SelectedPath
        Catch exc As Exception
            UI.ShowException(Me, exc)
        End Try

    End Sub

    ''' <summary>
    ''' Runs whenever the selection changes, including when OnLoad or the Default button sets the
    ''' value. A null selection or an item of another type leaves the box and its button disabled,
    ''' and so does the last-used id, since that folder comes from history and not from the box.
    ''' </summary>
    Private Sub ComboBoxInitialFolderType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBoxInitialFolderType.SelectedIndexChanged

        Dim enabled As Boolean = False
        If TypeOf ComboBoxInitialFolderType.SelectedItem Is InitialFolderType Then
            If (CType(ComboBoxInitialFolderType.SelectedItem, InitialFolderType).Id <> InitialFolderType.LAST_USED_ID) Then
                enabled = True
            End If
        End If
        TextBoxInitialFolder.Enabled = enabled
        ButtonSelectInitialFolder.Enabled = enabled

    End Sub

    ''' <summary>
    ''' Same rule as the initial-folder combo, applied to the copy-to box and its button.
    ''' </summary>
    Private Sub ComboBoxCopyToInitialFolderType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBoxCopyToInitialFolderType.SelectedIndexChanged

        Dim enabled As Boolean = False
        If TypeOf ComboBoxCopyToInitialFolderType.SelectedItem Is InitialFolderType Then
            If (CType(ComboBoxCopyToInitialFolderType.SelectedItem, InitialFolderType).Id <> InitialFolderType.LAST_USED_ID) Then
                enabled = True
            End If
        End If
        TextBoxCopyToInitialFolder.Enabled = enabled
        ButtonSelectCopyToInitialFolder.Enabled = enabled

    End Sub

    ''' <summary>
    ''' Same rule as the initial-folder combo, applied to the move-to box and its button.
    ''' </summary>
    Private Sub ComboBoxMoveToInitialFolderType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBoxMoveToInitialFolderType.SelectedIndexChanged

        Dim enabled As Boolean = False
        If TypeOf ComboBoxMoveToInitialFolderType.SelectedItem Is InitialFolderType Then
            If (CType(ComboBoxMoveToInitialFolderType.SelectedItem, InitialFolderType).Id <> InitialFolderType.LAST_USED_ID) Then
                enabled = True
            End If
        End If
        TextBoxMoveToInitialFolder.Enabled = enabled
        ButtonSelectMoveToInitialFolder.Enabled = enabled

    End Sub

#End Region

End Class
