''' <summary>
''' Hosts image windows as MDI children and routes menu, toolbar, context-menu, keyboard,
''' drag-and-drop and command-line actions either to the active child or to all children. Files
''' enter through OpenFile(String), which places a new FormImage, wires its scroll, mouse and close
''' events back to this form, and then re-applies zoom and tiling. Navigation, copy, move and delete
''' all work on the path of ActiveMdiChild. The ignoreScrollChanged flag guards lock mode, in which
''' zoom and scroll ratio are pushed from one child to all the others. Child closes are handled one
''' timer tick later, and the main window's bounds and state are restored in OnLoad and saved in
''' OnClosing.
''' </summary>
Public Class FormMain
    Inherits System.Windows.Forms.Form

#Region " Const "
    ''' <summary>
    ''' Number of files that can be opened in one go without a prompt. Every check uses strictly
    ''' greater, so exactly 10 files open silently and 11 files go through ConfirmOpening.
    ''' </summary>
    Protected Const MAX_FILE_OPEN_WITHOUT_CONFIRMATION As Integer = 10
#End Region

    ''' <summary>
    ''' Re-entrancy guard for scroll synchronization. It is set while this form pushes zoom or
    ''' scroll changes into children, so the ScrollPositionChanged events those changes raise are
    ''' not sent back out again. DeleteFile also returns without acting while it is set.
    ''' </summary>
    Protected ignoreScrollChanged As Boolean = False
    Private _enableNavigation As Boolean = False

    ''' <summary>
    ''' Sort key order for MDIComparer: X sorts children by Left and then by Top, Y by Top and then
    ''' by Left.
    ''' </summary>
    Protected Enum LayoutPriority
        X = 0
        Y = 1
    End Enum

    ''' <summary>
    ''' Direction for LoadFile. First and Last start at the ends of the sorted folder listing and
    ''' search inward; Previous and Next step outward from the current file.
    ''' </summary>
    Protected Enum Navigation
        First = 0
        Previous = 1
        [Next] = 2
        Last = 3
    End Enum

#Region " Construction "

    ''' <summary>
    ''' Designer initialization must come first, because opening a file relies on ToolBar1, the tile
    ''' menu items and the dialog components that InitializeComponent creates.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call

        'load passed files:
        If System.Environment.GetCommandLineArgs.Length > 1 Then
            Dim filename As String
            Dim i As Integer
            Dim toOpen As Boolean
            Try
                ' Element 0 of GetCommandLineArgs is the program itself, so Length - 1 is the
                ' number of passed files. For example, five paths give a Length of 6 and open
                ' without asking, while eleven paths ask first.
                If System.Environment.GetCommandLineArgs.Length - 1 <= MAX_FILE_OPEN_WITHOUT_CONFIRMATION Then
                    toOpen = True
                Else
                    toOpen = ConfirmOpening(System.Environment.GetCommandLineArgs.Length - 1)
                End If
                If toOpen Then
                    ' Paths that do not name an existing file are skipped silently, whereas
                    ' OpenFile(String) would throw for them. Any other failure stops the whole
                    ' loop and is reported once. These children exist before OnLoad runs, which is
                    ' why OnLoad re-arms the layout timer.
                    For i = 1 To System.Environment.GetCommandLineArgs.Length - 1
                        filename = CStr(System.Environment.GetCommandLineArgs.GetValue(i))
                        If System.IO.File.Exists(filename) Then
                            OpenFile(filename)
                        End If
                    Next
                End If
            Catch ex As System.Exception
                UI.ShowException(Me, ex)
            End Try
        End If
    End Sub

#End Region

#Region " Drag & drop "

    ''' <summary>
    ''' Shows the copy effect only when at least one dropped path is an existing file. Otherwise
    ''' Effect keeps its initial value and the drop is refused, so DragDrop only fires for drags
    ''' that carry a real file. Directories alone fail File.Exists.
    ''' </summary>
    Private Sub FormMain_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles MyBase.DragEnter
        Dim filename As String
        Dim stringArray As String()
        Try
            If Not (e.Data.GetData(DataFormats.FileDrop, True) Is Nothing) Then
                'Get the file name 
                stringArray = CType(e.Data.GetData(DataFormats.FileDrop, True), String())
                For Each filename In stringArray
                    If System.IO.File.Exists(filename) Then
                        e.Effect = DragDropEffects.Copy
                        Exit Sub
                    End If
                Next
            End If
        Catch ex As System.Exception
            UI.ShowException(Me, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Opens every existing file in the dropped list and asks first when more than
    ''' MAX_FILE_OPEN_WITHOUT_CONFIRMATION paths were dropped. That count includes directories and
    ''' missing paths, which the loop then skips. Activate after each open brings the main window
    ''' forward.
    ''' </summary>
    Private Sub FormMain_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles MyBase.DragDrop
        Dim filename As String
        Dim stringArray As String()
        Dim toOpen As Boolean
        Try
            'Get the file name 
            stringArray = CType(e.Data.GetData(DataFormats.FileDrop, True), String())
            If Not (stringArray Is Nothing) Then
                'ask end-user if open multiply files
                If stringArray.Length > MAX_FILE_OPEN_WITHOUT_CONFIRMATION Then
                    toOpen = ConfirmOpening(stringArray.Length)
                Else
                    toOpen = True
                End If
                If toOpen Then
                    For Each filename In stringArray
                        If System.IO.File.Exists(filename) Then
                            OpenFile(filename)
                            Activate()
                        End If
                    Next
                End If
            End If
        Catch ex As System.Exception
            UI.ShowException(Me, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Asks a system-modal question. Only Yes returns True; No, Cancel or closing the box all
    ''' return False, so every caller treats a non-Yes answer as "open nothing".
    ''' </summary>
    Private Function ConfirmOpening(ByVal imagesNumber As Integer) As Boolean
        If MsgBox(imagesNumber & " files will be opened." & ControlChars.Cr & ControlChars.Cr & "Are you sure to open them?", _
                    CType(MsgBoxStyle.Exclamation + MsgBoxStyle.YesNoCancel + MsgBoxStyle.SystemModal, MsgBoxStyle), _
                    Application.ProductName) <> MsgBoxResult.Yes Then

            Return False
        End If

        Return True
    End Function
#End Region

#Region " Open "

    ''' <summary>
    ''' The menu item, the toolbar button and Ctrl+O all reach the parameterless OpenFile; only this
    ''' menu path wraps it in its own error report.
    ''' </summary>
    Private Sub MenuItemOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemOpen.Click
        Try
            OpenFile()
        Catch ex As System.Exception
            UI.ShowException(Me, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Resets filter, multiselect and file name on every call because OpenFileDialog1 is a reused
    ''' component. It then picks the initial directory from the folder-option mode, shows the
    ''' dialog, remembers the chosen folder according to that mode, and passes each selected file to
    ''' OpenFile(String).
    ''' </summary>
    Private Sub OpenFile()
        OpenFileDialog1.Filter = "all supported extensions|*.bmp;*.gif;*.jpg;*.jpeg;*.png;*.tif|all files|*.*|BMP|*.bmp|GIF|*.gif|JPG|*.jpg;*.jpeg|PNG|*.png|TIF|*.TIF"
        OpenFileDialog1.CheckFileExists = True
        OpenFileDialog1.FilterIndex = 1
        OpenFileDialog1.RestoreDirectory = False
        OpenFileDialog1.Multiselect = True
        OpenFileDialog1.FileName = ""

        Dim fileName As String
        Dim folder As String

        Try
            ' START_WITH mode uses the folder chosen earlier in this session if there is one, then
            ' the configured folder, then the desktop. Mode names are compared case-insensitively.
            If String.Compare(Options.InitialFolderType, InitialFolderType.START_WITH_ID, True) = 0 Then
                If Common.IsNullOrEmpty([Global].lastUsedFolderInSession) Then
                    If Common.IsNullOrEmpty(Options.InitialFolder) Then
                        OpenFileDialog1.InitialDirectory = System.Environment.GetFolderPath(System.Environment.SpecialFolder.Desktop)
                    Else
                        OpenFileDialog1.InitialDirectory = Options.InitialFolder
                    End If
                Else
                    OpenFileDialog1.InitialDirectory = [Global].lastUsedFolderInSession
                End If
            ElseIf String.Compare(Options.InitialFolderType, InitialFolderType.ALWAYS_ID, True) = 0 Then
                If Not Common.IsNullOrEmpty(Options.InitialFolder) Then
                    OpenFileDialog1.InitialDirectory = Options.InitialFolder
                Else
                    OpenFileDialog1.InitialDirectory = System.Environment.GetFolderPath(System.Environment.SpecialFolder.Desktop)
                End If
            Else
                ' Any other mode, including LAST_USED, reads the folder stored in Preferences, so
                ' the start folder persists across sessions.
                If Common.IsNullOrEmpty(Preferences.LastUsedFolder) Then
                    OpenFileDialog1.InitialDirectory = System.Environment.GetFolderPath(System.Environment.SpecialFolder.Desktop)
                Else
                    OpenFileDialog1.InitialDirectory = Preferences.LastUsedFolder
                End If
            End If
        Catch ex As System.Exception
            ' Any failure while reading options or preferences falls back to the desktop instead
            ' of preventing the dialog from opening.
            OpenFileDialog1.InitialDirectory = System.Environment.GetFolderPath(System.Environment.SpecialFolder.Desktop)
        End Try

        If OpenFileDialog1.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            ' The folder is taken from the first selected file; a multiselect dialog returns files
            ' from a single folder.
            folder = System.IO.Path.GetDirectoryName(OpenFileDialog1.FileNames(0))
            ' LAST_USED writes both the persistent value and the session value. START_WITH writes
            ' only the session value, so the next session starts in the configured folder again.
            ' ALWAYS records nothing.
            If String.Compare(Options.InitialFolderType, InitialFolderType.LAST_USED_ID, True) = 0 Then
                Preferences.LastUsedFolder = folder
                [Global].lastUsedFolderInSession = folder
            ElseIf String.Compare(Options.InitialFolderType, InitialFolderType.START_WITH_ID, True) = 0 Then
                [Global].lastUsedFolderInSession = folder
            End If

            If Not OpenFileDialog1.FileNames Is Nothing Then
                ' The count is checked after the folder was remembered, so declining the
                ' confirmation still updates the remembered folder.
                If OpenFileDialog1.FileNames.Length > MAX_FILE_OPEN_WITHOUT_CONFIRMATION Then
                    If Not ConfirmOpening(OpenFileDialog1.FileNames.Length) Then
                        Exit Sub
                    End If
                End If
                For Each fileName In OpenFileDialog1.FileNames
                    OpenFile(fileName)
                Next
            End If
        End If
    End Sub

    ''' <summary>
    ''' Opens one image in a new FormImage child, placed and sized to match the current arrangement.
    ''' It is the single entry point used by the command line, drag and drop, the open dialog and
    ''' DuplicateActive.
    ''' </summary>
    Private Sub OpenFile(ByVal fileName As String)
        Dim child As FormImage
        Dim maximizedForm As Form
        Dim newPosition As Point = New Point

        ' When Protection reports expiry, the About form is shown modally with AcceptCancel off
        ' and nothing is opened; the caller sees a normal return.
        If Protection.IsExpired() Then
            Dim frm As FormAbout = New FormAbout
            frm.AcceptCancel = False
            frm.ShowDialog()
            Exit Sub
        End If

        ' Unlike the command-line and drag-and-drop paths, a missing file here is an error that
        ' reaches the caller's exception handler.
        If Not (System.IO.File.Exists(fileName)) Then
            Throw New System.ArgumentException("File not found.")
        End If

        Try
            ' RequestCursorStyle is paired with ReleaseCursorStyle in the Finally, so the wait
            ' cursor is released even when building the child throws.
            UI.RequestCursorStyle(UI.CursorStyle.Wait)

            ' Get new form position...
            newPosition = GetMDINewPosition()

            ' Get maximized form...
            maximizedForm = GetMDIMaximized()

            ' Create new form...
            child = New FormImage(fileName)
            ' Position and maximized sibling were read before the new child existed, so the new
            ' window is not counted in its own placement. The cascade offset is based only on the
            ' children already open.
            child.MdiParent = Me
            ' Suspension is requested after MdiParent is set so that it also reaches the new
            ' child. ResumeChildrenDraw in the Finally balances it on every exit.
            SuspendChildrenDraw() ' do not draw children...
            child.Show()

            ' Move to default position...
            child.Top = newPosition.Y
            ' The cascade position is applied after Show. When a tile mode is on, ArrangeWindows
            ' below moves the window again.
            child.Left = newPosition.X

            ' Set default form dimension if tile is not set...
            If Not ((MenuItemTileVertical.Checked) _
                    Or (MenuItemTileHorizontal.Checked)) Then
                ' With no tile mode the new window gets three quarters of the available client
                ' area (see DefaultFormImageHeight); with a tile mode, Tile decides the size.
                child.Height = DefaultFormImageHeight()
                child.Width = DefaultFormImageWidth()
            End If

            ' Set form state to maximized if no tile is set...
            If (Not maximizedForm Is Nothing) _
                    And Not ((MenuItemTileVertical.Checked) _
                    Or (MenuItemTileHorizontal.Checked)) Then
                ' The new child is maximized only when another child already was and no tile mode
                ' is on, so a maximized session stays maximized as more files are opened.
                child.WindowState = FormWindowState.Maximized
            Else
                child.WindowState = FormWindowState.Normal
            End If

            ' Add event handler for synchronize scroll
            AddHandler child.ScrollPositionChanged, AddressOf ScrollPositionChangedHandler
            ' The ScrollPositionChanged subscription above feeds lock-mode scroll sync. MouseDown
            ' shows the context menu on right-click. Closed schedules a deferred relayout and
            ' control refresh through TimerClosedHandler.
            AddHandler child.MouseDown, AddressOf MouseDownHandler
            AddHandler child.Closed, AddressOf ClosedHandler

            ' Fit to window...
            ZoomFit()

            ' Arrange MDI forms...
            ArrangeWindows()
            ' Lets the shown and rearranged children process pending messages before the command
            ' states are recomputed.
            Application.DoEvents()

            ' Refresh controls enable...
            RefreshControlsEnable()
        Finally
            ' Refresh draw...
            ResumeChildrenDraw()
            UI.ReleaseCursorStyle(UI.CursorStyle.Wait)
        End Try
    End Sub

    ''' <summary>
    ''' Opens a second window on the active child's file through the full OpenFile path, so
    ''' placement, zoom fit and event wiring match a fresh open. The assignment from ActiveMdiChild
    ''' relies on every MDI child being a FormImage.
    ''' </summary>
    Protected Sub DuplicateActive()
        Dim child As FormImage = ActiveMdiChild
        If child Is Nothing Then Exit Sub

        OpenFile(child.GetPath())
    End Sub

    ''' <summary>
    ''' Hands the active image to the child's own OpenWithDefaultEditor; does nothing when no child
    ''' is active.
    ''' </summary>
    Protected Sub OpenWithDefaultEditor()
        Dim child As FormImage = ActiveMdiChild
        If child Is Nothing Then Exit Sub

        child.OpenWithDefaultEditor()
    End Sub

#End Region

#Region " Load "

    ''' <summary>
    ''' Replaces the image in the active child with another file from the same folder, without
    ''' opening a new window. It sorts the folder listing, finds the current file, chooses a start
    ''' index from the direction, then keeps stepping in that direction past files that SetImage
    ''' rejects until one loads or a stop rule applies. A successful load is followed by ZoomFit.
    ''' </summary>
    Private Sub LoadFile(ByVal direction As Navigation)
        Dim child As FormImage
        Dim idx As Integer
        Dim fileArray As String()
        Dim currentPos As Integer
        Dim done As Boolean

        child = ActiveMdiChild
        If child Is Nothing Then Exit Sub

        Try
            UI.RequestCursorStyle(UI.CursorStyle.Wait)

            ' get fileList and current index
            fileArray = System.IO.Directory.GetFiles(child.GetDirectory)
            ' The listing holds every file in the folder, not only images. The sort fixes the
            ' order that defines first, previous, next and last.
            Array.Sort(fileArray, New StringComparer)

            ' A path not found in the listing gives -1.
            currentPos = Array.IndexOf(fileArray, child.GetPath)
            ' Start index example: with five sorted files and the current one at index 2, Previous
            ' gives 1, Next gives 3, First gives 0 and Last gives 4. If the current path is
            ' absent, currentPos is -1, so Next starts at 0 and Previous at -1, which ends at once
            ' with the info message.
            If direction = Navigation.First Then
                idx = 0
            ElseIf direction = Navigation.Previous Then
                idx = currentPos - 1
            ElseIf direction = Navigation.Next Then
                idx = currentPos + 1
            ElseIf direction = Navigation.Last Then
                idx = fileArray.Length - 1
            End If

            ' Stop rules: Previous below 0 or Next past the end reports that no readable file is
            ' left. First and Last stop silently when the search reaches the file already shown,
            ' so pressing Home on the first file does nothing.
            done = False
            While Not done
                If direction = Navigation.Previous And idx < 0 Then
                    UI.ShowInfo(Me, "No more readable image files in the directory.")
                    done = True
                ElseIf direction = Navigation.Next And idx >= fileArray.Length Then
                    UI.ShowInfo(Me, "No more readable image files in the directory.")
                    done = True
                ElseIf direction = Navigation.First And idx = currentPos Then
                    done = True
                ElseIf direction = Navigation.Last And idx = currentPos Then
                    done = True
                Else
                    ' Only FormatException counts as an unreadable file. Any other exception
                    ' leaves LoadFile and is reported by the calling handler, while the Finally
                    ' still releases the cursor.
                    Try
                        child.SetImage(fileArray(idx))
                        done = True
                    Catch formatEx As FormatException ' try next/previous file
                    End Try

                    If done Then
                        ZoomFit()
                    End If
                End If
                ' After a failure, First walks forward and Last walks backward toward the current
                ' file. For example, Next from index 2 among five files tries 3; if 3 and 4 are
                ' unreadable, idx reaches 5 and the end message is shown.
                If Not done Then
                    If direction = Navigation.First Then
                        idx = idx + 1
                    ElseIf direction = Navigation.Previous Then
                        idx = idx - 1
                    ElseIf direction = Navigation.Next Then
                        idx = idx + 1
                    ElseIf direction = Navigation.Last Then
                        idx = idx - 1
                    End If
                End If
            End While
        Finally
            UI.ReleaseCursorStyle(UI.CursorStyle.Wait)
        End Try
    End Sub

    ''' <summary>
    ''' Main menu, context menu, toolbar and keyboard all reach the same four LoadFile directions.
    ''' Each menu handler reports failures itself through UI.ShowException.
    ''' </summary>
    Private Sub MenuItemLoadNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemLoadNext.Click
        Try
            LoadFile(Navigation.Next)
        Catch ex As System.Exception
            UI.ShowException(Me, ex)
        End Try
    End Sub

    Private Sub MenuItemLoadFirst_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemLoadFirst.Click
        Try
            LoadFile(Navigation.First)
        Catch ex As System.Exception
            UI.ShowException(Me, ex)
        End Try
    End Sub

    Private Sub MenuItemLoadPrevious_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemLoadPrevious.Click
        Try
            LoadFile(Navigation.Previous)
        Catch ex As System.Exception
            UI.ShowException(Me, ex)
        End Try
    End Sub

    Private Sub MenuItemLoadLast_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemLoadLast.Click
        Try
            LoadFile(Navigation.Last)
        Catch ex As System.Exception
            UI.ShowException(Me, ex)
        End Try
    End Sub

#End Region

#Region " Delete "

    Private Sub MenuItemDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemDelete.Click
        Try
            DeleteFile()
        Catch ex As System.Exception
            UI.ShowException(Me, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Deletes the active child's file after confirmation. It returns without acting when
    ''' Protection disables deletion or a zoom or scroll sync pass is running. The prompt wording
    ''' depends on Options.OnDelete: the Delete action warns of permanent removal, and any other
    ''' action uses the shorter wording.
    ''' </summary>
    Private Sub DeleteFile()
        Dim child As FormImage
        Dim attempts As Integer = 1

        If Not Protection.DeleteEnabled() Then Exit Sub
        If ignoreScrollChanged Then Exit Sub

        child = ActiveMdiChild
        If child Is Nothing Then Exit Sub

        Dim frm As FormImage
        ' The path is captured now because the child is closed before the file is removed.
        Dim filePath As String = child.GetPath()

        If Options.OnDelete = Options.DeletionAction.Delete Then
            If MsgBox("The file will be permanently deleted." & ControlChars.Cr & ControlChars.Cr & "Are you sure to delete it?", _
                        CType(MsgBoxStyle.Exclamation + MsgBoxStyle.YesNoCancel, MsgBoxStyle), _
                        Application.ProductName) <> MsgBoxResult.Yes Then
                Exit Sub
            End If
        Else
            If MsgBox("The file will be deleted." & ControlChars.Cr & ControlChars.Cr & "Are you sure to delete it?", _
                        CType(MsgBoxStyle.Exclamation + MsgBoxStyle.YesNoCancel, MsgBoxStyle), _
                        Application.ProductName) <> MsgBoxResult.Yes Then
                Exit Sub
            End If
        End If

        ' Close every window showing the file...
        For Each frm In MdiChildren
            ' Every window showing the same path is closed, including duplicates. The match is an
            ' exact string comparison of GetPath values.
            If frm.GetPath() = filePath Then
                frm.Close()
            End If
        Next
        ' The collection and the message pump give closed windows time to finish and unreferenced
        ' objects a chance to be collected before the file is removed.
        GC.Collect()
        Application.DoEvents()

        ' With attempts starting at 1, the first failure is rethrown at once. A larger start value
        ' would allow that many tries, each failure followed by a 100 ms pause, a collection and a
        ' message pump.
        While attempts > 0
            Try
                ' MoveToRecycleBin goes through SystemAPI.DeleteFileWithUndo; every other action,
                ' including Delete, removes the file with File.Delete.
                If Options.OnDelete = Options.DeletionAction.MoveToRecycleBin Then
                    SystemAPI.DeleteFileWithUndo(filePath)
                Else
                    System.IO.File.Delete(filePath)
                End If
                Exit While
            Catch ex As System.Exception
                If attempts <= 1 Then
                    Throw ex
                End If
            End Try
            attempts = attempts - 1
            System.Threading.Thread.Sleep(100)
            GC.Collect()
            Application.DoEvents()
        End While
    End Sub

#End Region

#Region " Copy & move "

    Private Sub MenuItemCopyTo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemCopyTo.Click
        Try
            CopyTo()
        Catch ex As System.Exception
            UI.ShowException(Me, ex)
        End Try
    End Sub

    ''' <summary>
    ''' The main-menu and image-context-menu entries for Copy To and Move To share the same
    ''' routines.
    ''' </summary>
    Private Sub MenuItemImageCopyTo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemImageCopyTo.Click
        Try
            CopyTo()
        Catch ex As System.Exception
            UI.ShowException(Me, ex)
        End Try
    End Sub

    Private Sub MenuItemMoveTo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemMoveTo.Click
        Try
            MoveTo()
        Catch ex As System.Exception
            UI.ShowException(Me, ex)
        End Try
    End Sub

    Private Sub MenuItemImageMoveTo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemImageMoveTo.Click
        Try
            MoveTo()
        Catch ex As System.Exception
            UI.ShowException(Me, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Copies the active child's file into a folder chosen with FolderBrowserDialog1, and the
    ''' window stays open on the source. The start folder follows Options.CopyToInitialFolderType
    ''' with the same three modes as opening, but with separate stored values. The chosen folder is
    ''' remembered per mode, and an existing target prompts before it is overwritten.
    ''' </summary>
    Private Sub CopyTo()
        Dim child As FormImage = ActiveMdiChild
        If child Is Nothing Then Exit Sub

        Dim fileName As String
        Dim sourcePath As String = child.GetPath()
        fileName = child.GetFileName()

        FolderBrowserDialog1.RootFolder = System.Environment.SpecialFolder.Desktop
        FolderBrowserDialog1.Description = "Select the destinaton folder:"
        Try
            ' LAST_USED here reads Preferences.LastUsedCopyToFolder. If the mode matches none of
            ' the three IDs, SelectedPath keeps whatever the dialog held from its previous use,
            ' which may be a Move To folder because both routines share FolderBrowserDialog1.
            If String.Compare(Options.CopyToInitialFolderType, InitialFolderType.LAST_USED_ID, True) = 0 Then
                If Common.IsNullOrEmpty(Preferences.LastUsedCopyToFolder) Then
                    FolderBrowserDialog1.SelectedPath = System.Environment.GetFolderPath(System.Environment.SpecialFolder.Desktop)
                Else
                    FolderBrowserDialog1.SelectedPath = Preferences.LastUsedCopyToFolder
                End If
            ElseIf String.Compare(Options.CopyToInitialFolderType, InitialFolderType.START_WITH_ID, True) = 0 Then
                If Common.IsNullOrEmpty([Global].lastUsedCopyToFolderInSession) Then
                    If Not Common.IsNullOrEmpty(Options.CopyToInitialFolder) Then
                        FolderBrowserDialog1.SelectedPath = Options.CopyToInitialFolder
                    Else
                        FolderBrowserDialog1.SelectedPath = System.Environment.GetFolderPath(System.Environment.SpecialFolder.Desktop)
                    End If
                Else
                    FolderBrowserDialog1.SelectedPath = [Global].lastUsedCopyToFolderInSession
                End If
            ElseIf String.Compare(Options.CopyToInitialFolderType, InitialFolderType.ALWAYS_ID, True) = 0 Then
                If Not Common.IsNullOrEmpty(Options.CopyToInitialFolder) Then
                    FolderBrowserDialog1.SelectedPath = Options.CopyToInitialFolder
                Else
                    FolderBrowserDialog1.SelectedPath = System.Environment.GetFolderPath(System.Environment.SpecialFolder.Desktop)
                End If
            End If
        Catch ex As System.Exception
            ' Any failure while reading the settings falls back to the desktop so the dialog still
            ' opens.
            FolderBrowserDialog1.SelectedPath = System.Environment.GetFolderPath(System.Environment.SpecialFolder.Desktop)
        End Try
        FolderBrowserDialog1.ShowNewFolderButton = True

        Dim destFolder As String
        Dim result As System.Windows.Forms.DialogResult = FolderBrowserDialog1.ShowDialog()
        If result <> System.Windows.Forms.DialogResult.OK Then Exit Sub

        destFolder = FolderBrowserDialog1.SelectedPath
        ' As with opening, LAST_USED updates both the persistent and the session folder, and
        ' START_WITH updates only the session folder.
        If String.Compare(Options.CopyToInitialFolderType, InitialFolderType.LAST_USED_ID, True) = 0 Then
            Preferences.LastUsedCopyToFolder = destFolder
            [Global].lastUsedCopyToFolderInSession = destFolder
        ElseIf String.Compare(Options.CopyToInitialFolderType, InitialFolderType.START_WITH_ID, True) = 0 Then
            [Global].lastUsedCopyToFolderInSession = destFolder
        End If

        ' The target is the folder, a separator and the child's file name; for example, C:\Backup
        ' and photo.jpg give C:\Backup\photo.jpg.
        If System.IO.File.Exists(destFolder & System.IO.Path.DirectorySeparatorChar & fileName) Then
            If MsgBox("The file already exists in the destination directory." & ControlChars.Cr & ControlChars.Cr & "Do you want to overwrite it?", _
                        CType(MsgBoxStyle.Exclamation + MsgBoxStyle.YesNoCancel, MsgBoxStyle), _
                        Application.ProductName) <> MsgBoxResult.Yes Then
                Exit Sub
            End If
        End If

        Try
            UI.RequestCursorStyle(UI.CursorStyle.Wait)
            ' Overwrite is passed as True because the user has already agreed to replace an
            ' existing target above.
            System.IO.File.Copy(sourcePath, destFolder & System.IO.Path.DirectorySeparatorChar & fileName, True)
        Finally
            UI.ReleaseCursorStyle(UI.CursorStyle.Wait)
        End Try
    End Sub

    ''' <summary>
    ''' Moves the active child's file into a folder chosen the same way as in CopyTo, using its own
    ''' Move To settings. The active window is closed first, then any existing target is deleted and
    ''' the source is moved.
    ''' </summary>
    Private Sub MoveTo()
        Dim child As FormImage = ActiveMdiChild
        If child Is Nothing Then Exit Sub

        Dim fileName As String
        Dim sourcePath As String = child.GetPath()
        fileName = child.GetFileName()

        FolderBrowserDialog1.RootFolder = System.Environment.SpecialFolder.Desktop
        FolderBrowserDialog1.Description = "Select the destinaton folder:"
        Try
            If String.Compare(Options.MoveToInitialFolderType, InitialFolderType.LAST_USED_ID, True) = 0 Then
                If Common.IsNullOrEmpty(Preferences.LastUsedMoveToFolder) Then
                    FolderBrowserDialog1.SelectedPath = System.Environment.GetFolderPath(System.Environment.SpecialFolder.Desktop)
                Else
                    FolderBrowserDialog1.SelectedPath = Preferences.LastUsedMoveToFolder
                End If
            ElseIf String.Compare(Options.MoveToInitialFolderType, InitialFolderType.START_WITH_ID, True) = 0 Then
                If Common.IsNullOrEmpty([Global].lastUsedMoveToFolderInSession) Then
                    If Not Common.IsNullOrEmpty(Options.MoveToInitialFolder) Then
                        FolderBrowserDialog1.SelectedPath = Options.MoveToInitialFolder
                    Else
                        FolderBrowserDialog1.SelectedPath = System.Environment.GetFolderPath(System.Environment.SpecialFolder.Desktop)
                    End If
                Else
                    FolderBrowserDialog1.SelectedPath = [Global].lastUsedMoveToFolderInSession
                End If
            ElseIf String.Compare(Options.MoveToInitialFolderType, InitialFolderType.ALWAYS_ID, True) = 0 Then
                If Not Common.IsNullOrEmpty(Options.MoveToInitialFolder) Then
                    FolderBrowserDialog1.SelectedPath = Options.MoveToInitialFolder
                Else
                    FolderBrowserDialog1.SelectedPath = System.Environment.GetFolderPath(System.Environment.SpecialFolder.Desktop)
                End If
            End If
        Catch ex As System.Exception
            FolderBrowserDialog1.SelectedPath = System.Environment.GetFolderPath(System.Environment.SpecialFolder.Desktop)
        End Try
        FolderBrowserDialog1.ShowNewFolderButton = True

        Dim destFolder As String
        Dim result As System.Windows.Forms.DialogResult = FolderBrowserDialog1.ShowDialog()
        If result <> System.Windows.Forms.DialogResult.OK Then Exit Sub

        destFolder = FolderBrowserDialog1.SelectedPath
        If String.Compare(Options.MoveToInitialFolderType, InitialFolderType.LAST_USED_ID, True) = 0 Then
            Preferences.LastUsedMoveToFolder = destFolder
            [Global].lastUsedMoveToFolderInSession = destFolder
        ElseIf String.Compare(Options.MoveToInitialFolderType, InitialFolderType.START_WITH_ID, True) = 0 Then
            [Global].lastUsedMoveToFolderInSession = destFolder
        End If

        ' Moving a file onto itself would delete it...
        If String.Compare(System.IO.Path.GetFullPath(sourcePath), System.IO.Path.GetFullPath(destFolder & System.IO.Path.DirectorySeparatorChar & fileName), True) = 0 Then
            ' Both paths are normalized by GetFullPath and compared case-insensitively, so
            ' choosing the file's own folder, however it is spelled, ends here without any prompt.
            Exit Sub
        End If

        If System.IO.File.Exists(destFolder & System.IO.Path.DirectorySeparatorChar & fileName) Then
            If MsgBox("The file already exists in the destination directory." & ControlChars.Cr & ControlChars.Cr & "Do you want to overwrite it?", _
                        CType(MsgBoxStyle.Exclamation + MsgBoxStyle.YesNoCancel, MsgBoxStyle), _
                        Application.ProductName) <> MsgBoxResult.Yes Then
                Exit Sub
            End If
        End If

        Try
            UI.RequestCursorStyle(UI.CursorStyle.Wait)
            ' The active window is closed and the collection and message pump run before the file
            ' operations, so the image window is gone before the source is moved. If the move then
            ' fails, the window stays closed.
            CloseWindow()
            GC.Collect()
            Application.DoEvents()
            ' File.Delete does nothing when the target does not exist, and File.Move does not
            ' overwrite. The delete is therefore what carries out the overwrite the user confirmed
            ' above.
            System.IO.File.Delete(destFolder & System.IO.Path.DirectorySeparatorChar & fileName)
            System.IO.File.Move(sourcePath, destFolder & System.IO.Path.DirectorySeparatorChar & fileName)
        Finally
            UI.ReleaseCursorStyle(UI.CursorStyle.Wait)
        End Try
    End Sub

#End Region

#Region " Windows disposition "

    ''' <summary>
    ''' Returns where a new child should appear. With no children it returns (0, 0); otherwise it
    ''' returns one step beyond the lowest normal window, but never less than one step per open
    ''' child on either axis.
    ''' </summary>
    Private Function GetMDINewPosition() As Point
        Dim children As Form()
        Dim child As Form
        Dim newPosition As New Point(0, 0)
        Dim [step] As Integer = 0
        children = MdiChildren
        If children.Length > 0 Then
            ' Get the last form in "normal" state...
            [step] = GetMDIStep()
            child = GetLastNormalForm()
            If Not (child Is Nothing) Then
                ' One step below and to the right of the normal window that sorts last by Top and
                ' then Left.
                newPosition.X = Math.Max(newPosition.X, child.Left + [step])
                newPosition.Y = Math.Max(newPosition.Y, child.Top + [step])
            End If

            ' Check if the value is admissible...
            newPosition.X = Math.Max(newPosition.X, children.Length * [step])
            ' Floor of children.Length steps. For example, with three children, a step of 24 and
            ' the last normal window at (10, 40), X = max(34, 72) = 72 and Y = max(64, 72) = 72,
            ' so the new window lands at (72, 72).
            newPosition.Y = Math.Max(newPosition.Y, children.Length * [step])
        End If

        Return newPosition
    End Function

    ''' <summary>
    ''' Window height minus client height is the non-client part (caption, borders, menu).
    ''' Subtracting the toolbar and adding 4 gives the cascade offset; for example, 600 - 552 - 28 +
    ''' 4 = 24.
    ''' </summary>
    Private Function GetMDIStep() As Integer
        Return Me.Height - Me.ClientSize.Height _
            - Me.ToolBar1.Height + 4
    End Function

    Private Sub MenuItemTileHorizontal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemTileHorizontal.Click
        Try
            ToggleTileHorizontal()
        Catch ex As System.Exception
            UI.ShowException(Me, ex)
        End Try
    End Sub

    Private Sub MenuItemTileVertical_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemTileVertical.Click
        Try
            ToggleTileVertical()
        Catch ex As System.Exception
            UI.ShowException(Me, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Cascade clears both tile flags first, so later ArrangeWindows calls on resize, open and
    ''' close leave the cascaded windows alone.
    ''' </summary>
    Private Sub MenuItemCascade_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemCascade.Click
        Try
            MenuItemTileHorizontal.Checked = False
            MenuItemTileVertical.Checked = False
            ToolBarButtonTileHorizontal.Pushed = MenuItemTileHorizontal.Checked
            ToolBarButtonTileVertical.Pushed = MenuItemTileVertical.Checked
            Tile(MdiLayout.Cascade)
        Catch ex As System.Exception
            UI.ShowException(Me, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Toggles vertical tiling and clears horizontal tiling, which keeps the two modes exclusive
    ''' and the toolbar buttons in step with the menu checks. Switching a mode off only clears the
    ''' flag; windows stay where they are.
    ''' </summary>
    Private Sub ToggleTileVertical()
        MenuItemTileHorizontal.Checked = False
        MenuItemTileVertical.Checked = Not MenuItemTileVertical.Checked
        ToolBarButtonTileHorizontal.Pushed = MenuItemTileHorizontal.Checked
        ToolBarButtonTileVertical.Pushed = MenuItemTileVertical.Checked
        If MenuItemTileVertical.Checked Then
            Tile(MdiLayout.TileVertical)
        End If
    End Sub

    ''' <summary>
    ''' Mirror of ToggleTileVertical for horizontal tiling.
    ''' </summary>
    Private Sub ToggleTileHorizontal()
        MenuItemTileHorizontal.Checked = Not MenuItemTileHorizontal.Checked
        MenuItemTileVertical.Checked = False
        ToolBarButtonTileHorizontal.Pushed = MenuItemTileHorizontal.Checked
        ToolBarButtonTileVertical.Pushed = MenuItemTileVertical.Checked
        If MenuItemTileHorizontal.Checked Then
            Tile(MdiLayout.TileHorizontal)
        End If
    End Sub

    ''' <summary>
    ''' Restores maximized children, sorts all children by current position so their visual order
    ''' survives, then places every Normal child either in a diagonal cascade or in a grid from
    ''' GetLayoutMatrix. Minimized children are left where they are.
    ''' </summary>
    Private Sub Tile(ByVal layout As MdiLayout)
        Dim comparer As MDIComparer
        Dim child As Form
        Dim children As Form()
        Dim matrix As Size
        Dim [step] As Integer
        Dim minimized As Form
        Dim minimizedHeight As Integer
        Dim position As Point = New Point
        Dim childSize As Size = New Size

        ' ArrangeIcons goes to the built-in LayoutMdi and skips the custom placement.
        If layout = MdiLayout.ArrangeIcons Then
            LayoutMdi(MdiLayout.ArrangeIcons)
            Exit Sub
        End If

        SuspendChildrenDraw()
        Try
            ' Maximized children are set to Normal first, because the loops below place only
            ' Normal windows and would skip them.
            MDIMaximizedToNormal()

            children = MdiChildren
            If layout = MdiLayout.TileHorizontal Then
                comparer = New MDIComparer(LayoutPriority.X)
            Else
                comparer = New MDIComparer(LayoutPriority.Y)
            End If
            ' Horizontal tiling fills columns, so it sorts by Left and then Top; vertical tiling
            ' and cascade fill rows, so they sort by Top and then Left.
            Array.Sort(children, comparer)

            position.X = 0
            position.Y = 0

            If layout = MdiLayout.Cascade Then
                ' Each Normal child gets the default size and is offset one step from the previous
                ' one; a step of 24 gives (0,0), (24,24), (48,48). Exit Sub below still runs the
                ' Finally.
                [step] = GetMDIStep()
                childSize.Width = DefaultFormImageWidth()
                childSize.Height = DefaultFormImageHeight()
                For Each child In children
                    If child.WindowState = FormWindowState.Normal Then
                        child.Left = position.X
                        child.Top = position.Y
                        child.Width = childSize.Width
                        child.Height = childSize.Height
                        position.X = position.X + [step]
                        position.Y = position.Y + [step]
                    End If
                Next
                Exit Sub
            End If

            matrix = GetLayoutMatrix(layout)
            ' A zero dimension means no visible (non-minimized) child, so nothing is placed.
            If matrix.Height <= 0 Or matrix.Width <= 0 Then
                Exit Sub
            End If

            ' One minimized child's height is reserved at the bottom so tiled windows do not cover
            ' minimized ones. Only the first minimized child's height is read.
            minimized = GetAMinimized()
            If minimized Is Nothing Then
                minimizedHeight = 0
            Else
                minimizedHeight = minimized.Height
            End If

            ' Integer division. A client size of 804 x 656 with a 28-pixel toolbar leaves 800 x
            ' 624. With a 2 x 3 matrix and a 30-pixel minimized window, each cell is 400 x 198,
            ' since (624 - 30) \ 3 = 198.
            childSize.Width = AvailableWidth() \ matrix.Width
            childSize.Height = (AvailableHeight() - minimizedHeight) \ matrix.Height

            For Each child In children
                If child.WindowState = FormWindowState.Normal Then
                    child.Left = position.X * childSize.Width
                    child.Top = position.Y * childSize.Height
                    child.Width = childSize.Width
                    child.Height = childSize.Height
                    ' TileVertical fills rows left to right and wraps after matrix.Width cells.
                    ' TileHorizontal fills columns top to bottom and wraps after matrix.Height
                    ' cells. Five windows in a two-column, three-row horizontal grid take cells
                    ' (0,0), (0,1), (0,2), (1,0), (1,1) as (column, row).
                    If layout = MdiLayout.TileVertical Then
                        position.X = position.X + 1
                        If position.X >= matrix.Width Then
                            position.X = 0
                            position.Y = position.Y + 1
                        End If
                    Else
                        position.Y = position.Y + 1
                        If position.Y >= matrix.Height Then
                            position.Y = 0
                            position.X = position.X + 1
                        End If
                    End If
                End If
            Next
        Finally
            ' Lets the moved windows process their resize messages before drawing resumes. The
            ' Finally pairs ResumeChildrenDraw with the suspension above on every exit path,
            ' including the cascade Exit Sub.
            Application.DoEvents()
            ResumeChildrenDraw()
        End Try
    End Sub

    ''' <summary>
    ''' Three quarters of the available height, never below 2; an available height of 624 gives 468.
    ''' </summary>
    Private Function DefaultFormImageHeight() As Integer
        Return CInt(Math.Max(2, AvailableHeight() * 3 / 4))
    End Function

    ''' <summary>
    ''' Client height minus the toolbar and a 4-pixel margin; it can be zero or negative in a very
    ''' small window.
    ''' </summary>
    Private Function AvailableHeight() As Integer
        Return ClientSize.Height - 4 - ToolBar1.Height
    End Function

    Private Function DefaultFormImageWidth() As Integer
        Return CInt(Math.Max(2, AvailableWidth() * 3 / 4))
    End Function

    ''' <summary>
    ''' Client width minus a 4-pixel margin.
    ''' </summary>
    Private Function AvailableWidth() As Integer
        Return ClientSize.Width - 4
    End Function

    ''' <summary>
    ''' Re-applies the active tile mode only while no child is maximized. Cascade is not re-applied
    ''' here, so in that mode windows keep their positions on resize, open and close.
    ''' </summary>
    Private Sub ArrangeWindows()
        If GetMDIMaximized() Is Nothing Then
            If MenuItemTileHorizontal.Checked Then
                Tile(MdiLayout.TileHorizontal)
            ElseIf MenuItemTileVertical.Checked Then
                Tile(MdiLayout.TileVertical)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Grid for tiling the non-minimized children. TileHorizontal uses floor(sqrt(n)) columns and
    ''' enough rows to hold n; TileVertical swaps the two. For n = 5, horizontal gives 2 columns by
    ''' 3 rows and vertical gives 2 rows by 3 columns; n = 4 gives 2 by 2; n = 0 gives 0 by 0, which
    ''' Tile treats as nothing to place.
    ''' </summary>
    Private Function GetLayoutMatrix(ByVal layout As MdiLayout) As Size
        Dim matrix As Size = New Size
        Dim minimizedNum As Integer
        Dim visibleNum As Integer

        If layout = MdiLayout.TileHorizontal Then
            minimizedNum = GetMinimizedChildrenNum()
            visibleNum = MdiChildren.Length - minimizedNum
            If visibleNum > 0 Then
                matrix.Width = CInt(Math.Floor(Math.Sqrt(visibleNum)))
                matrix.Height = CInt(Math.Ceiling(visibleNum / matrix.Width))
            Else
                matrix.Width = 0
                matrix.Height = 0
            End If
        ElseIf layout = MdiLayout.TileVertical Then
            minimizedNum = GetMinimizedChildrenNum()
            visibleNum = MdiChildren.Length - minimizedNum
            If visibleNum > 0 Then
                matrix.Height = CInt(Math.Floor(Math.Sqrt(visibleNum)))
                matrix.Width = CInt(Math.Ceiling(visibleNum / matrix.Height))
            Else
                matrix.Width = 0
                matrix.Height = 0
            End If
        Else
            If visibleNum > 0 Then
                matrix.Width = 1
                matrix.Height = 1
            Else
                matrix.Width = 0
                matrix.Height = 0
            End If
        End If

        Return matrix
    End Function

    Private Sub MDIMaximizedToNormal()
        Dim child As Form
        For Each child In MdiChildren
            If child.WindowState = FormWindowState.Maximized Then
                child.WindowState = FormWindowState.Normal
            End If
        Next
    End Sub

    ''' <summary>
    ''' Calls SuspendDraw on every child, and each caller pairs it with ResumeChildrenDraw in a
    ''' Finally. The loop variable is a FormImage, so every MDI child must be one.
    ''' </summary>
    Private Sub SuspendChildrenDraw()
        Dim child As FormImage
        For Each child In MdiChildren
            child.SuspendDraw()
        Next
    End Sub

    Private Sub ResumeChildrenDraw()
        Dim child As FormImage
        For Each child In MdiChildren
            child.ResumeDraw()
        Next
    End Sub

    ''' <summary>
    ''' Returns the first maximized child or Nothing. OpenFile and ArrangeWindows read a non-Nothing
    ''' result as "the MDI area is in maximized mode".
    ''' </summary>
    Private Function GetMDIMaximized() As Form
        Dim child As Form
        For Each child In MdiChildren
            If child.WindowState = FormWindowState.Maximized Then
                Return child
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Count of minimized children, which GetLayoutMatrix subtracts so they take no grid cell.
    ''' </summary>
    Private Function GetMinimizedChildrenNum() As Integer
        Dim child As Form
        Dim num As Integer = 0
        For Each child In MdiChildren
            If child.WindowState = FormWindowState.Minimized Then
                num = num + 1
            End If
        Next
        Return num
    End Function

    ''' <summary>
    ''' Returns any minimized child; Tile uses only its height, as the height of the strip reserved
    ''' for minimized windows.
    ''' </summary>
    Private Function GetAMinimized() As Form
        Dim child As Form
        For Each child In MdiChildren
            If child.WindowState = FormWindowState.Minimized Then
                Return child
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Finds the Normal child that sorts last by Top and then Left: the lowest window and, among
    ''' equal tops, the rightmost. GetMDINewPosition places new windows one step beyond it. Returns
    ''' Nothing when no child is Normal.
    ''' </summary>
    Private Function GetLastNormalForm() As Form
        Dim comparer As MDIComparer
        Dim child As Form
        Dim children As Form()
        Dim lastForm As Form = Nothing

        comparer = New MDIComparer(LayoutPriority.Y)
        children = MdiChildren
        If children.Length <= 0 Then
            Return Nothing
        End If

        For Each child In children
            If child.WindowState = FormWindowState.Normal Then
                If lastForm Is Nothing Then
                    lastForm = child
                ElseIf comparer.Compare(child, lastForm) > 0 Then
                    lastForm = child
                End If
            End If
        Next

        Return lastForm
    End Function

    ''' <summary>
    ''' Toggles between the main window and the active child being both maximized and both Normal.
    ''' When both are maximized they are restored; otherwise, if neither is minimized, both are
    ''' maximized, and a minimized main window or child leaves everything unchanged. The size change
    ''' alters scroll ranges, so SyncScrollRatio re-aligns the other children to the active one.
    ''' </summary>
    Private Sub MaximizeActive()
        If Not ActiveMdiChild Is Nothing Then
            SuspendChildrenDraw()
            Try
                If WindowState = FormWindowState.Maximized _
                        And ActiveMdiChild.WindowState = FormWindowState.Maximized Then
                    ActiveMdiChild.WindowState = FormWindowState.Normal
                    WindowState = FormWindowState.Normal
                    SyncScrollRatio()
                    Application.DoEvents()
                ElseIf Not (WindowState = FormWindowState.Minimized) _
                        And Not (ActiveMdiChild.WindowState = FormWindowState.Minimized) Then
                    ActiveMdiChild.WindowState = FormWindowState.Maximized
                    WindowState = FormWindowState.Maximized
                    SyncScrollRatio()
                    Application.DoEvents()
                End If
            Finally
                ResumeChildrenDraw()
            End Try
        End If
    End Sub

    Private Sub MenuItemMaximizeActive_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemMaximizeActive.Click
        Try
            MaximizeActive()
        Catch ex As System.Exception
            UI.ShowException(Me, ex)
        End Try
    End Sub

    Private Sub MenuItemDuplicateActive_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemDuplicateActive.Click
        Try
            DuplicateActive()
        Catch ex As System.Exception
            UI.ShowException(Me, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Activates targetForm only when it is one of this form's MDI children; any other form is
    ''' ignored.
    ''' </summary>
    Protected Sub ActivateChild(ByVal targetForm As Form)
        Dim child As Form
        For Each child In MdiChildren
            If child Is targetForm Then
                child.Activate()
                Exit Sub
            End If
        Next
    End Sub

    ''' <summary>
    ''' Every resize of the main window re-tiles through ArrangeWindows, after the base class has
    ''' raised SizeChanged.
    ''' </summary>
    Protected Overrides Sub OnSizeChanged(ByVal e As System.EventArgs)
        MyBase.OnSizeChanged(e)
        ArrangeWindows()
    End Sub

#End Region

#Region " Close "

    Private Sub MenuItemCloseAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemCloseAll.Click
        Dim child As FormImage
        Try
            ' MdiChildren returns an array, so closing children inside the loop does not disturb
            ' the enumeration. Each Closed event arms TimerClosedHandler.
            For Each child In MdiChildren
                child.Close()
            Next
        Catch ex As System.Exception
            UI.ShowException(Me, ex)
        End Try
    End Sub

    Private Sub MenuItemClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemClose.Click
        Try
            CloseWindow()
        Catch ex As System.Exception
            UI.ShowException(Me, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Same loop as Close All but without its own error report, so callers handle exceptions.
    ''' </summary>
    Private Sub CloseAllWindows()
        Dim child As FormImage
        For Each child In MdiChildren
            child.Close()
        Next
    End Sub

    Private Sub CloseWindow()
        If Not ActiveMdiChild Is Nothing Then
            ActiveMdiChild.Close()
        End If
    End Sub

    ''' <summary>
    ''' Only arms the timer. Relayout and control refresh run on its next tick, after the closing
    ''' window has finished closing, instead of inside the Closed event. Several closes before one
    ''' tick result in a single relayout.
    ''' </summary>
    Public Sub ClosedHandler(ByVal sender As Object, ByVal e As System.EventArgs)
        TimerClosedHandler.Enabled = True
    End Sub

    Private Sub TimerClosedHandler_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerClosedHandler.Tick
        Try
            ' Disabled first so each arming produces one pass, even if ArrangeWindows throws.
            TimerClosedHandler.Enabled = False
            ArrangeWindows()
            RefreshControlsEnable()
        Catch ex As System.Exception
            UI.ShowException(Me, ex)
        End Try
    End Sub

#End Region

#Region " Exit "

    Private Sub MenuItemExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemExit.Click
        Try
            Me.Close()
        Catch ex As System.Exception
            UI.ShowException(Me, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Preferences are saved before the base raises Closing, and save errors are swallowed so they
    ''' never block exit. If a Closing handler cancels, the preferences have already been written.
    ''' </summary>
    Protected Overrides Sub OnClosing(ByVal e As System.ComponentModel.CancelEventArgs)
        Try
            SavePreferences()
        Catch ex As System.Exception
        End Try
        MyBase.OnClosing(e)
    End Sub

#End Region

#Region " Load & preferences "

    ''' <summary>
    ''' Restores the saved bounds before any tiling, so Tile works with the restored client size.
    ''' Errors are swallowed so a bad setting cannot stop the form from loading.
    ''' </summary>
    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        MyBase.OnLoad(e)
        Try
            InitPreferences()

            ' Lock mode is on at every start, whatever state the last session ended in.
            MenuItemLock.Checked = True
            ToolBarButtonLock.Pushed = True

            ' The start tile mode from Options sets the check marks, which ArrangeWindows reads
            ' later, and also the first arrangement below. Any other value means cascade.
            If Options.StartTile = Options.TileMode.Horizontal Then
                MenuItemTileHorizontal.Checked = True
                MenuItemTileVertical.Checked = False
            ElseIf Options.StartTile = Options.TileMode.Vertical Then
                MenuItemTileHorizontal.Checked = False
                MenuItemTileVertical.Checked = True
            Else
                MenuItemTileHorizontal.Checked = False
                MenuItemTileVertical.Checked = False
            End If
            ToolBarButtonTileHorizontal.Pushed = MenuItemTileHorizontal.Checked
            ToolBarButtonTileVertical.Pushed = MenuItemTileVertical.Checked

            If Options.StartTile = Options.TileMode.Horizontal Then
                Tile(MdiLayout.TileHorizontal)
            ElseIf Options.StartTile = Options.TileMode.Vertical Then
                Tile(MdiLayout.TileVertical)
            Else
                Tile(MdiLayout.Cascade)
            End If

            Me.Text = Application.ProductName

            RefreshControlsEnable()
            ' The first show may put children opened from the command line back to the bounds they
            ' were created with, so the layout is applied again once the window is up.
            TimerClosedHandler.Enabled = True
        Catch ex As System.Exception
        End Try
    End Sub

    ''' <summary>
    ''' Enables commands that need an image only while an MDI child is active. It is called after
    ''' opening, after the deferred close handling, on load and after the About box.
    ''' </summary>
    Private Sub RefreshControlsEnable()
        Dim childActive As Boolean
        If ActiveMdiChild Is Nothing Then
            childActive = False
        Else
            childActive = True
        End If

        ' Delete controls need both an active child and Protection.DeleteEnabled; DeleteFile
        ' checks the protection again itself.
        ToolBarButtonDelete.Enabled = Protection.DeleteEnabled() And childActive
        MenuItemDelete.Enabled = Protection.DeleteEnabled() And childActive
        MenuItemImageDelete.Enabled = Protection.DeleteEnabled() And childActive
        MenuItemClose.Enabled = childActive
        MenuItemOpenWithDefaultEditor.Enabled = childActive

        ToolBarButtonLoadFirst.Enabled = childActive
        ToolBarButtonLoadPrevious.Enabled = childActive
        ToolBarButtonLoadNext.Enabled = childActive
        ToolBarButtonLoadLast.Enabled = childActive
        MenuItemLoadFirst.Enabled = childActive
        MenuItemLoadPrevious.Enabled = childActive
        MenuItemLoadNext.Enabled = childActive
        MenuItemLoadLast.Enabled = childActive

        ToolBarButtonZoomIn.Enabled = childActive
        ToolBarButtonZoomOut.Enabled = childActive
        ToolBarButtonZoom.Enabled = childActive
        ToolBarButtonFit.Enabled = childActive
        MenuItemZoomIn.Enabled = childActive
        MenuItemZoomOut.Enabled = childActive
        MenuItemZoom.Enabled = childActive
        MenuItemZoomFit.Enabled = childActive

        MenuItemCloseAll.Enabled = childActive
        MenuItemMaximizeActive.Enabled = childActive
        ToolBarButtonDuplicateActive.Enabled = childActive
        MenuItemDuplicateActive.Enabled = childActive
    End Sub

    ''' <summary>
    ''' Restores the size, position and state written by SavePreferences. Size is restored only for
    ''' sizable borders. Stored sizes of 0 or less are ignored, and sizes larger than the primary
    ''' working area are clamped to it.
    ''' </summary>
    Private Sub InitPreferences()
        If Me.DesignMode Then Exit Sub

        Dim value As Integer

        ' The bounds are set here, so the start position must not move the window again.
        StartPosition = FormStartPosition.Manual
        If FormBorderStyle = System.Windows.Forms.FormBorderStyle.Sizable _
                Or FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow Then
            ' The current height is the default. A result of 0 or less keeps the designer size.
            value = Settings.GetIntSetting(False, Preferences.SECTION_PREFERENCES, Preferences.NAME_FORM_HEIGHT, Me.Height)
            If value > 0 Then
                If value > Screen.PrimaryScreen.WorkingArea.Height Then
                    Me.Height = Screen.PrimaryScreen.WorkingArea.Height
                Else
                    Me.Height = value
                End If
            End If
            value = Settings.GetIntSetting(False, Preferences.SECTION_PREFERENCES, Preferences.NAME_FORM_WIDTH, Me.Width)
            If value > 0 Then
                If value > Screen.PrimaryScreen.WorkingArea.Width Then
                    Me.Width = Screen.PrimaryScreen.WorkingArea.Width
                Else
                    Me.Width = value
                End If
            End If
        End If

        ' The default is centred. A top that would push the bottom edge past the working-area
        ' height is pulled up: with a height of 1040, a 700-pixel window and a stored top of 500,
        ' 1200 > 1040, so Top becomes 340. A window taller than the working area goes to 0, and a
        ' negative stored value uses WorkingArea.Top.
        value = Settings.GetIntSetting(False, Preferences.SECTION_PREFERENCES, Preferences.NAME_FORM_TOP, CInt((Screen.PrimaryScreen.WorkingArea.Height - Me.Height) / 2))
        If value >= 0 Then
            If value + Me.Height > Screen.PrimaryScreen.WorkingArea.Height Then
                If Screen.PrimaryScreen.WorkingArea.Height >= Me.Height Then
                    Me.Top = Screen.PrimaryScreen.WorkingArea.Height - Me.Height
                Else
                    Me.Top = 0
                End If
            Else
                Me.Top = value
            End If
        Else
            Me.Top = Screen.PrimaryScreen.WorkingArea.Top
        End If

        ' The same rule applied horizontally to the stored left edge.
        value = Settings.GetIntSetting(False, Preferences.SECTION_PREFERENCES, Preferences.NAME_FORM_LEFT, CInt((Screen.PrimaryScreen.WorkingArea.Width - Me.Width) / 2))
        If value >= 0 Then
            If value + Me.Width > Screen.PrimaryScreen.WorkingArea.Width Then
                If Screen.PrimaryScreen.WorkingArea.Width >= Me.Width Then
                    Me.Left = Screen.PrimaryScreen.WorkingArea.Width - Me.Width
                Else
                    Me.Left = 0
                End If
            Else
                Me.Left = value
            End If
        Else
            Me.Left = Screen.PrimaryScreen.WorkingArea.Left
        End If

        ' The state is compared case-insensitively. Maximized is restored only when no child is
        ' active, so a child already open at load time keeps the window Normal even if Maximized
        ' was saved.
        Dim state As String = Settings.GetStrSetting(False, Preferences.SECTION_PREFERENCES, Preferences.NAME_FORM_STATE, Preferences.VALUE_FORM_STATE_NORMAL)
        If state.ToUpper() = Preferences.VALUE_FORM_STATE_MAXIMIZED.ToUpper() And ActiveMdiChild Is Nothing Then
            WindowState = FormWindowState.Maximized
        Else
            WindowState = FormWindowState.Normal
        End If
    End Sub

    ''' <summary>
    ''' Bounds are written only in the Normal state, so leaving while maximized or minimized keeps
    ''' the last normal bounds. The state is stored as maximized or normal, so a minimized window is
    ''' saved as normal.
    ''' </summary>
    Protected Sub SavePreferences()
        If Me.DesignMode Then Exit Sub

        If WindowState = FormWindowState.Normal Then
            Settings.SetIntSetting(False, Preferences.SECTION_PREFERENCES, Preferences.NAME_FORM_TOP, Me.Top)
            Settings.SetIntSetting(False, Preferences.SECTION_PREFERENCES, Preferences.NAME_FORM_LEFT, Me.Left)
            If FormBorderStyle = System.Windows.Forms.FormBorderStyle.Sizable _
                    Or FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow Then
                Settings.SetIntSetting(False, Preferences.SECTION_PREFERENCES, Preferences.NAME_FORM_WIDTH, Me.Width)
                Settings.SetIntSetting(False, Preferences.SECTION_PREFERENCES, Preferences.NAME_FORM_HEIGHT, Me.Height)
            End If
        End If

        ' Only Maximized is stored as maximized; every other state, including Minimized, is stored
        ' as normal.
        If WindowState = FormWindowState.Maximized Then
            Settings.SetStrSetting(False, Preferences.SECTION_PREFERENCES, Preferences.NAME_FORM_STATE, Preferences.VALUE_FORM_STATE_MAXIMIZED)
        Else
            Settings.SetStrSetting(False, Preferences.SECTION_PREFERENCES, Preferences.NAME_FORM_STATE, Preferences.VALUE_FORM_STATE_NORMAL)
        End If
    End Sub

    ''' <summary>
    ''' Children are refreshed only after OK, through RefreshChildren, so they pick up the changed
    ''' options.
    ''' </summary>
    Private Sub MenuItemOptions_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemOptions.Click
        Try
            Dim frm As FormOptions = New FormOptions
            If frm.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                RefreshChildren()
            End If
        Catch ex As System.Exception
            UI.ShowException(Me, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Also calls RefreshInfo on each child, whereas RefreshChildren below calls each child's
    ''' Refresh instead.
    ''' </summary>
    Public Overrides Sub Refresh()
        MyBase.Refresh()
        Dim child As FormImage
        For Each child In MdiChildren
            child.RefreshInfo()
        Next
    End Sub

    Private Sub RefreshChildren()
        Dim child As FormImage
        For Each child In MdiChildren
            child.Refresh()
        Next
    End Sub

#End Region

#Region " Keyboard "

    ''' <summary>
    ''' Keys already marked handled are skipped. Each recognized key is marked handled, and the base
    ''' OnKeyDown is always called afterwards. Apart from Ctrl+O, modifiers are not checked, so
    ''' Shift+D also duplicates. Escape closes the main window, not just one image.
    ''' </summary>
    Protected Overrides Sub OnKeyDown(ByVal e As System.Windows.Forms.KeyEventArgs)
        Try
            If e.Handled Then Exit Try

            If e.KeyCode = Keys.O And e.Control Then
                OpenFile()
                e.Handled = True
            ElseIf e.KeyCode = Keys.Delete Then
                DeleteFile()
                e.Handled = True
            ElseIf e.KeyCode = Keys.Home Then
                LoadFile(Navigation.First)
                e.Handled = True
            ElseIf e.KeyCode = Keys.PageUp Then
                LoadFile(Navigation.Previous)
                e.Handled = True
            ElseIf e.KeyCode = Keys.PageDown Then
                LoadFile(Navigation.Next)
                e.Handled = True
            ElseIf e.KeyCode = Keys.End Then
                LoadFile(Navigation.Last)
                e.Handled = True
            ElseIf e.KeyCode = Keys.Add Or e.KeyCode = Keys.Oemplus Then
                ZoomIn()
                e.Handled = True
            ElseIf e.KeyCode = Keys.Subtract Or e.KeyCode = Keys.OemMinus Then
                ZoomOut()
                e.Handled = True
            ElseIf e.KeyCode = Keys.NumPad1 Or e.KeyCode = Keys.D1 Then
                ' Both the main-row 1 and the numpad 1 show the image at actual size.
                Zoom(1.0)
                e.Handled = True
            ElseIf e.KeyCode = Keys.F Then
                ZoomFit()
                e.Handled = True
            ElseIf e.KeyCode = Keys.H Then
                ToggleTileHorizontal()
                e.Handled = True
            ElseIf e.KeyCode = Keys.V Then
                ToggleTileVertical()
                e.Handled = True
            ElseIf e.KeyCode = Keys.L Then
                ToggleLock()
                e.Handled = True
            ElseIf e.KeyCode = Keys.Escape Then
                Close()
                e.Handled = True
            ElseIf e.KeyCode = Keys.Enter Then
                MaximizeActive()
                e.Handled = True
            ElseIf e.KeyCode = Keys.D Then
                DuplicateActive()
                e.Handled = True
            ElseIf e.KeyCode = Keys.F1 Then
                Help.ShowHelp(Me, Help.HelpTopic.Overview)
                e.Handled = True
            End If
        Catch ex As System.Exception
            UI.ShowException(Me, ex)
        End Try

        MyBase.OnKeyDown(e)
    End Sub

#End Region

#Region " Help "

    Private Sub MenuItemHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemHelp.Click
        Try
            Help.ShowHelp(Me, Help.HelpTopic.Overview)
        Catch ex As System.Exception
            UI.ShowException(Me, ex)
        End Try
    End Sub

    Private Sub MenuItemAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemAbout.Click
        Try
            Dim frm As FormAbout = New FormAbout
            frm.ShowDialog()
            RefreshControlsEnable()
        Catch ex As System.Exception
            UI.ShowException(Me, ex)
        End Try
    End Sub

    Private Sub MenuItemProductLicence_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemProductLicence.Click
        Try
            Help.ShowHelp(Me, Help.HelpTopic.LicenceAgreement)
        Catch ex As System.Exception
            UI.ShowException(Me, ex)
        End Try
    End Sub

#End Region

#Region " Toolbar buttons "

    ''' <summary>
    ''' Buttons are identified by reference and sent to the same routines as the menus and keys. A
    ''' button with no branch does nothing.
    ''' </summary>
    Private Sub ToolBar1_ButtonClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolBarButtonClickEventArgs) Handles ToolBar1.ButtonClick
        Try
            If e.Button Is ToolBarButtonOpen Then
                OpenFile()
            ElseIf e.Button Is ToolBarButtonDelete Then
                DeleteFile()
            ElseIf e.Button Is ToolBarButtonLoadFirst Then
                LoadFile(Navigation.First)
            ElseIf e.Button Is ToolBarButtonLoadPrevious Then
                LoadFile(Navigation.Previous)
            ElseIf e.Button Is ToolBarButtonLoadNext Then
                LoadFile(Navigation.Next)
            ElseIf e.Button Is ToolBarButtonLoadLast Then
                LoadFile(Navigation.Last)
            ElseIf e.Button Is ToolBarButtonZoomIn Then
                ZoomIn()
            ElseIf e.Button Is ToolBarButtonZoomOut Then
                ZoomOut()
            ElseIf e.Button Is ToolBarButtonZoom Then
                Zoom(1.0)
            ElseIf e.Button Is ToolBarButtonFit Then
                ZoomFit()
            ElseIf e.Button Is ToolBarButtonLock Then
                ToggleLock()
            ElseIf e.Button Is ToolBarButtonTileHorizontal Then
                ToggleTileHorizontal()
            ElseIf e.Button Is ToolBarButtonTileVertical Then
                ToggleTileVertical()
            ElseIf e.Button Is ToolBarButtonDuplicateActive Then
                DuplicateActive()
            End If
        Catch ex As System.Exception
            UI.ShowException(Me, ex)
        End Try
    End Sub

#End Region

#Region " Zoom "

    ''' <summary>
    ''' With lock on, every child zooms while the guard is set, so their own scroll events are not
    ''' cross-propagated mid-pass; SyncScrollRatio then copies the active child's scroll ratio to
    ''' the rest. With lock off, only the active child zooms. ZoomFit, ZoomIn and ZoomOut follow the
    ''' same pattern.
    ''' </summary>
    Private Sub Zoom(ByVal zoomFactor As Single)
        If MenuItemLock.Checked Then
            Try
                ignoreScrollChanged = True
                Dim child As FormImage
                For Each child In Me.MdiChildren
                    child.Zoom(zoomFactor)
                Next
            Finally
                ' The guard is cleared in the Finally before SyncScrollRatio runs, because
                ' SyncScrollRatio returns at once while the guard is set.
                ignoreScrollChanged = False
            End Try
            SyncScrollRatio()
        Else
            If Not (Me.ActiveMdiChild Is Nothing) Then
                CType(Me.ActiveMdiChild, FormImage).Zoom(zoomFactor)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same locked and unlocked paths as Zoom, using each child's own fit.
    ''' </summary>
    Private Sub ZoomFit()
        If MenuItemLock.Checked Then
            Try
                ignoreScrollChanged = True
                Dim child As FormImage
                For Each child In Me.MdiChildren
                    child.ZoomFit()
                Next
            Finally
                ignoreScrollChanged = False
            End Try
            SyncScrollRatio()
        Else
            If Not (Me.ActiveMdiChild Is Nothing) Then
                CType(Me.ActiveMdiChild, FormImage).ZoomFit()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same pattern as Zoom, with each child applying its own zoom-in step.
    ''' </summary>
    Private Sub ZoomIn()
        If MenuItemLock.Checked Then
            Try
                ignoreScrollChanged = True
                Dim child As FormImage
                For Each child In Me.MdiChildren
                    child.ZoomIn()
                Next
            Finally
                ignoreScrollChanged = False
            End Try
            SyncScrollRatio()
        Else
            If Not (Me.ActiveMdiChild Is Nothing) Then
                CType(Me.ActiveMdiChild, FormImage).ZoomIn()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same pattern as Zoom, with each child applying its own zoom-out step.
    ''' </summary>
    Private Sub ZoomOut()
        If MenuItemLock.Checked Then
            Try
                ignoreScrollChanged = True
                Dim child As FormImage
                For Each child In Me.MdiChildren
                    child.ZoomOut()
                Next
            Finally
                ignoreScrollChanged = False
            End Try
            SyncScrollRatio()
        Else
            If Not (Me.ActiveMdiChild Is Nothing) Then
                CType(Me.ActiveMdiChild, FormImage).ZoomOut()
            End If
        End If
    End Sub

    Private Sub MenuItemZoomIn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemZoomIn.Click
        Try
            ZoomIn()
        Catch ex As System.Exception
            UI.ShowException(Me, ex)
        End Try
    End Sub

    Private Sub MenuItemZoomOut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemZoomOut.Click
        Try
            ZoomOut()
        Catch ex As System.Exception
            UI.ShowException(Me, ex)
        End Try
    End Sub

    ''' <summary>
    ''' The fixed zoom entries map to factors from 0.125 to 8.0, where 1.0 is actual size. The
    ''' MenuItemZoom and MenuItemZoom1_ sets apply the same factors.
    ''' </summary>
    Private Sub MenuItemZoom12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemZoom12.Click
        Try
            Zoom(0.125)
        Catch ex As System.Exception
            UI.ShowException(Me, ex)
        End Try
    End Sub

    Private Sub MenuItemZoom25_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemZoom25.Click
        Try
            Zoom(0.25)
        Catch ex As System.Exception
            UI.ShowException(Me, ex)
        End Try
    End Sub

    Private Sub MenuItemZoom50_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemZoom50.Click
        Try
            Zoom(0.5)
        Catch ex As System.Exception
            UI.ShowException(Me, ex)
        End Try
    End Sub

    Private Sub MenuItemZoom100_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemZoom100.Click
        Try
            Zoom(1.0)
        Catch ex As System.Exception
            UI.ShowException(Me, ex)
        End Try
    End Sub

    Private Sub MenuItemZoom200_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemZoom200.Click
        Try
            Zoom(2.0)
        Catch ex As System.Exception
            UI.ShowException(Me, ex)
        End Try
    End Sub

    Private Sub MenuItemZoom400_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemZoom400.Click
        Try
            Zoom(4.0)
        Catch ex As System.Exception
            UI.ShowException(Me, ex)
        End Try
    End Sub

    Private Sub MenuItemZoom800_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemZoom800.Click
        Try
            Zoom(8.0)
        Catch ex As System.Exception
            UI.ShowException(Me, ex)
        End Try
    End Sub

    Private Sub MenuItemZoomFit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemZoomFit.Click
        Try
            ZoomFit()
        Catch ex As System.Exception
            UI.ShowException(Me, ex)
        End Try
    End Sub

    Private Sub MenuItemZoom1_12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemZoom1_12.Click
        Try
            Zoom(0.125)
        Catch ex As System.Exception
            UI.ShowException(Me, ex)
        End Try
    End Sub

    Private Sub MenuItemZoom1_25_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemZoom1_25.Click
        Try
            Zoom(0.25)
        Catch ex As System.Exception
            UI.ShowException(Me, ex)
        End Try
    End Sub

    Private Sub MenuItemZoom1_50_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemZoom1_50.Click
        Try
            Zoom(0.5)
        Catch ex As System.Exception
            UI.ShowException(Me, ex)
        End Try
    End Sub

    Private Sub MenuItemZoom1_100_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemZoom1_100.Click
        Try
            Zoom(1.0)
        Catch ex As System.Exception
            UI.ShowException(Me, ex)
        End Try
    End Sub

    Private Sub MenuItemZoom1_200_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemZoom1_200.Click
        Try
            Zoom(2.0)
        Catch ex As System.Exception
            UI.ShowException(Me, ex)
        End Try
    End Sub

    Private Sub MenuItemZoom1_400_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemZoom1_400.Click
        Try
            Zoom(4.0)
        Catch ex As System.Exception
            UI.ShowException(Me, ex)
        End Try
    End Sub

    Private Sub MenuItemZoom1_800_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemZoom1_800.Click
        Try
            Zoom(8.0)
        Catch ex As System.Exception
            UI.ShowException(Me, ex)
        End Try
    End Sub

#End Region

#Region " Lock & scroll synchronization "

    ''' <summary>
    ''' Copies the scroll ratio of the child that scrolled to every other child, but only in lock
    ''' mode. The guard stops the SetScrollRatio calls from re-entering this handler through their
    ''' own events. sender is typed Object, so GetScrollRatio is resolved at run time.
    ''' </summary>
    Public Sub ScrollPositionChangedHandler(ByVal sender As Object, ByVal e As ImagePanel.ScrollChangedEventArgs)
        If ignoreScrollChanged Then Exit Sub
        If Not MenuItemLock.Checked Then Exit Sub

        Dim child As FormImage
        Try
            ignoreScrollChanged = True
            For Each child In MdiChildren
                If Not child Is sender Then
                    child.SetScrollRatio(sender.GetScrollRatio())
                End If
            Next
        Finally
            ignoreScrollChanged = False
        End Try
    End Sub

    ''' <summary>
    ''' Same propagation as the handler, but from the active child; it returns when a pass is
    ''' running or no child is active. It does not check the lock itself: the zoom routines call it
    ''' only in lock mode, but MaximizeActive calls it in either mode.
    ''' </summary>
    Public Sub SyncScrollRatio()
        If ignoreScrollChanged Then Exit Sub

        Dim active As FormImage = ActiveMdiChild
        If active Is Nothing Then Exit Sub

        Try
            ignoreScrollChanged = True
            Dim child As FormImage
            For Each child In MdiChildren
                If Not child Is active Then
                    child.SetScrollRatio(active.GetScrollRatio())
                End If
            Next
        Finally
            ignoreScrollChanged = False
        End Try
    End Sub

    ''' <summary>
    ''' Turning the lock on re-fits every image so they share a zoom before scrolling is linked.
    ''' Turning it off leaves each zoom as it is.
    ''' </summary>
    Private Sub ToggleLock()
        If MenuItemLock.Checked Then
            MenuItemLock.Checked = False
            ToolBarButtonLock.Pushed = False
        Else
            MenuItemLock.Checked = True
            ToolBarButtonLock.Pushed = True
            ZoomFit()
        End If
    End Sub

    Private Sub MenuItemLock_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemLock.Click
        Try
            ToggleLock()
        Catch ex As System.Exception
            UI.ShowException(Me, ex)
        End Try
    End Sub

#End Region

#Region " Image context menu "

    ''' <summary>
    ''' A right-click first activates the clicked child, so context-menu commands that act on
    ''' ActiveMdiChild target the clicked image. The menu appears at the click point, relative to
    ''' the sender.
    ''' </summary>
    Public Sub MouseDownHandler(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Try
            If e.Button = MouseButtons.Right Then
                If TypeOf sender Is Form Then
                    ActivateChild(CType(sender, Form))
                End If
                ContextMenuImage.Show(CType(sender, Control), New Point(e.X, e.Y))
            End If
        Catch ex As System.Exception
            UI.ShowException(Me, ex)
        End Try
    End Sub

    Private Sub MenuItemOpenWithDefaultEditor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemOpenWithDefaultEditor.Click
        Try
            OpenWithDefaultEditor()
        Catch ex As System.Exception
            UI.ShowException(Me, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Context-menu entries call the same routines as the main menu, acting on the child that
    ''' MouseDownHandler has just activated.
    ''' </summary>
    Private Sub MenuItemImageDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemImageDelete.Click
        Try
            DeleteFile()
        Catch ex As System.Exception
            UI.ShowException(Me, ex)
        End Try
    End Sub

    Private Sub MenuItemImageClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemImageClose.Click
        Try
            CloseWindow()
        Catch ex As System.Exception
            UI.ShowException(Me, ex)
        End Try
    End Sub

    Private Sub MenuItemImageOpenWithDefaultEditor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemImageOpenWithDefaultEditor.Click
        Try
            OpenWithDefaultEditor()
        Catch ex As System.Exception
            UI.ShowException(Me, ex)
        End Try
    End Sub

    Private Sub MenuItemImageMaximize_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemImageMaximize.Click
        Try
            MaximizeActive()
        Catch ex As System.Exception
            UI.ShowException(Me, ex)
        End Try
    End Sub

    Private Sub MenuItemImageDuplicate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemImageDuplicate.Click
        Try
            DuplicateActive()
        Catch ex As System.Exception
            UI.ShowException(Me, ex)
        End Try
    End Sub

    Private Sub MenuItemImageLoadFirst_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemImageLoadFirst.Click
        Try
            LoadFile(Navigation.First)
        Catch ex As System.Exception
            UI.ShowException(Me, ex)
        End Try
    End Sub

    Private Sub MenuItemImageLoadPrevious_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemImageLoadPrevious.Click
        Try
            LoadFile(Navigation.Previous)
        Catch ex As System.Exception
            UI.ShowException(Me, ex)
        End Try
    End Sub

    Private Sub MenuItemImageLoadNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemImageLoadNext.Click
        Try
            LoadFile(Navigation.Next)
        Catch ex As System.Exception
            UI.ShowException(Me, ex)
        End Try
    End Sub

    Private Sub MenuItemImageLoadLast_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemImageLoadLast.Click
        Try
            LoadFile(Navigation.Last)
        Catch ex As System.Exception
            UI.ShowException(Me, ex)
        End Try
    End Sub

    Private Sub MenuItemImageFit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemImageFit.Click
        Try
            ZoomFit()
        Catch ex As System.Exception
            UI.ShowException(Me, ex)
        End Try
    End Sub

    Private Sub MenuItemImageZoomIn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemImageZoomIn.Click
        Try
            ZoomIn()
        Catch ex As System.Exception
            UI.ShowException(Me, ex)
        End Try
    End Sub

    Private Sub MenuItemImageZoomOut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemImageZoomOut.Click
        Try
            ZoomOut()
        Catch ex As System.Exception
            UI.ShowException(Me, ex)
        End Try
    End Sub

    Private Sub MenuItemImageZoom12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemImageZoom12.Click
        Try
            Zoom(0.125)
        Catch ex As System.Exception
            UI.ShowException(Me, ex)
        End Try
    End Sub

    Private Sub MenuItemImageZoom25_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemImageZoom25.Click
        Try
            Zoom(0.25)
        Catch ex As System.Exception
            UI.ShowException(Me, ex)
        End Try
    End Sub

    Private Sub MenuItemImageZoom50_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemImageZoom50.Click
        Try
            Zoom(0.5)
        Catch ex As System.Exception
            UI.ShowException(Me, ex)
        End Try
    End Sub

    Private Sub MenuItemImageZoom100_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemImageZoom100.Click
        Try
            Zoom(1.0)
        Catch ex As System.Exception
            UI.ShowException(Me, ex)
        End Try
    End Sub

    Private Sub MenuItemImageZoom200_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemImageZoom200.Click
        Try
            Zoom(2.0)
        Catch ex As System.Exception
            UI.ShowException(Me, ex)
        End Try
    End Sub

    Private Sub MenuItemImageZoom400_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemImageZoom400.Click
        Try
            Zoom(4.0)
        Catch ex As System.Exception
            UI.ShowException(Me, ex)
        End Try
    End Sub

    Private Sub MenuItemImageZoom800_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemImageZoom800.Click
        Try
            Zoom(8.0)
        Catch ex As System.Exception
            UI.ShowException(Me, ex)
        End Try
    End Sub

#End Region

#Region " MDI comparer "

    ''' <summary>
    ''' Orders forms by position for Array.Sort and GetLastNormalForm. X priority compares Left and
    ''' then Top; otherwise Top and then Left; equal positions compare as 0. For a form at Left 0,
    ''' Top 300 against one at Left 400, Top 0, X priority puts the first earlier and Y priority
    ''' puts the second earlier.
    ''' </summary>
    Private Class MDIComparer
        Implements System.Collections.IComparer

        Private priority As LayoutPriority

        Public Sub New(ByVal priority As LayoutPriority)
            Me.priority = priority
        End Sub

        ''' <summary>
        ''' Both arguments are cast to Form, so only forms may be compared.
        ''' </summary>
        Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements System.Collections.IComparer.Compare
            If priority = LayoutPriority.X Then
                If CType(x, Form).Left < CType(y, Form).Left Then
                    Return -1
                ElseIf CType(x, Form).Left > CType(y, Form).Left Then
                    Return 1
                ElseIf CType(x, Form).Top < CType(y, Form).Top Then
                    Return -1
                ElseIf CType(x, Form).Top > CType(y, Form).Top Then
                    Return 1
                Else
                    Return 0
                End If
            Else
                If CType(x, Form).Top < CType(y, Form).Top Then
                    Return -1
                ElseIf CType(x, Form).Top > CType(y, Form).Top Then
                    Return 1
                ElseIf CType(x, Form).Left < CType(y, Form).Left Then
                    Return -1
                ElseIf CType(x, Form).Left > CType(y, Form).Left Then
                    Return 1
                Else
                    Return 0
                End If
            End If
        End Function
    End Class

#End Region

End Class
