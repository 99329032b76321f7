Partial Public Class FormMain
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents ToolBar1 As System.Windows.Forms.ToolBar
    Friend WithEvents MenuItemFile As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemExit As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemLock As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemView As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemZoomIn As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemZoomOut As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemZoom As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemZoomFit As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemZoom12 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemZoom25 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemZoom50 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemZoom100 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemZoom200 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemZoom400 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemZoom800 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemMainOptions As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemOptions As System.Windows.Forms.MenuItem
    Friend WithEvents ToolBarButtonOpen As System.Windows.Forms.ToolBarButton
    Friend WithEvents ToolBarButtonDelete As System.Windows.Forms.ToolBarButton
    Friend WithEvents ToolBarButtonSeparator1 As System.Windows.Forms.ToolBarButton
    Friend WithEvents ToolBarButtonZoomIn As System.Windows.Forms.ToolBarButton
    Friend WithEvents ToolBarButtonZoomOut As System.Windows.Forms.ToolBarButton
    Friend WithEvents ToolBarButtonZoom As System.Windows.Forms.ToolBarButton
    Friend WithEvents ToolBarButtonFit As System.Windows.Forms.ToolBarButton
    Friend WithEvents ContextMenuZoom1 As System.Windows.Forms.ContextMenu
    Friend WithEvents MenuItemZoom1_12 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemZoom1_25 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemZoom1_50 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemZoom1_100 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemZoom1_200 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemZoom1_400 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemZoom1_800 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemWindow As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem7 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemOpen As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemDelete As System.Windows.Forms.MenuItem
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents MenuItemCloseAll As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemClose As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem6 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemTileHorizontal As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemTileVertical As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemCascade As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem8 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemMaximizeActive As System.Windows.Forms.MenuItem
    Friend WithEvents ToolBarButtonSeparator2 As System.Windows.Forms.ToolBarButton
    Friend WithEvents ToolBarButtonTileVertical As System.Windows.Forms.ToolBarButton
    Friend WithEvents ToolBarButtonTileHorizontal As System.Windows.Forms.ToolBarButton
    Friend WithEvents ToolBarButtonLock As System.Windows.Forms.ToolBarButton
    Friend WithEvents MenuItemHelp As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemAbout As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemProductLicence As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemLoadNext As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemLoadPrevious As System.Windows.Forms.MenuItem
    Friend WithEvents ToolBarButtonLoadPrevious As System.Windows.Forms.ToolBarButton
    Friend WithEvents ToolBarButtonLoadNext As System.Windows.Forms.ToolBarButton
    Friend WithEvents ToolBarButtonLoadFirst As System.Windows.Forms.ToolBarButton
    Friend WithEvents ToolBarButtonLoadLast As System.Windows.Forms.ToolBarButton
    Friend WithEvents MenuItemLoadFirst As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemLoadLast As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemNavigationSeparator As System.Windows.Forms.MenuItem
    Friend WithEvents TimerClosedHandler As System.Windows.Forms.Timer
    Friend WithEvents MenuItemDuplicateActive As System.Windows.Forms.MenuItem
    Friend WithEvents ToolBarButtonDuplicateActive As System.Windows.Forms.ToolBarButton
    Friend WithEvents MenuItemOpenWithDefaultEditor As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemOpenWithDefaultEditorSeparator As System.Windows.Forms.MenuItem
    Friend WithEvents ContextMenuImage As System.Windows.Forms.ContextMenu
    Friend WithEvents MenuItemImageDelete As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemImageClose As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemImageOpenWithDefaultEditor As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemImageMaximize As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemImageDuplicate As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemImageLoadFirst As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemImageLoadPrevious As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemImageLoadNext As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemImageLoadLast As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemOpenWithEditorSeparator As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemLoadSeparator As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemMaximizeSeparator As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemImageSeparatorZoom As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemImageFit As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemImageZoomIn As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemImageZoomOut As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem3 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemImageZoom12 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemImageZoom25 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemImageZoom50 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemImageZoom100 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemImageZoom200 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemImageZoom400 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemImageZoom800 As System.Windows.Forms.MenuItem
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents MenuItemCopyTo As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemImageCopyTo As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemMoveTo As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemImageMoveTo As System.Windows.Forms.MenuItem
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(FormMain))
        Me.MainMenu1 = New System.Windows.Forms.MainMenu
        Me.MenuItemFile = New System.Windows.Forms.MenuItem
        Me.MenuItemOpen = New System.Windows.Forms.MenuItem
        Me.MenuItemCopyTo = New System.Windows.Forms.MenuItem
        Me.MenuItemMoveTo = New System.Windows.Forms.MenuItem
        Me.MenuItemDelete = New System.Windows.Forms.MenuItem
        Me.MenuItemClose = New System.Windows.Forms.MenuItem
        Me.MenuItemOpenWithDefaultEditorSeparator = New System.Windows.Forms.MenuItem
        Me.MenuItemOpenWithDefaultEditor = New System.Windows.Forms.MenuItem
        Me.MenuItemNavigationSeparator = New System.Windows.Forms.MenuItem
        Me.MenuItemLoadFirst = New System.Windows.Forms.MenuItem
        Me.MenuItemLoadPrevious = New System.Windows.Forms.MenuItem
        Me.MenuItemLoadNext = New System.Windows.Forms.MenuItem
        Me.MenuItemLoadLast = New System.Windows.Forms.MenuItem
        Me.MenuItem7 = New System.Windows.Forms.MenuItem
        Me.MenuItemExit = New System.Windows.Forms.MenuItem
        Me.MenuItemView = New System.Windows.Forms.MenuItem
        Me.MenuItemZoomIn = New System.Windows.Forms.MenuItem
        Me.MenuItemZoomOut = New System.Windows.Forms.MenuItem
        Me.MenuItemZoom = New System.Windows.Forms.MenuItem
        Me.MenuItemZoom12 = New System.Windows.Forms.MenuItem
        Me.MenuItemZoom25 = New System.Windows.Forms.MenuItem
        Me.MenuItemZoom50 = New System.Windows.Forms.MenuItem
        Me.MenuItemZoom100 = New System.Windows.Forms.MenuItem
        Me.MenuItemZoom200 = New System.Windows.Forms.MenuItem
        Me.MenuItemZoom400 = New System.Windows.Forms.MenuItem
        Me.MenuItemZoom800 = New System.Windows.Forms.MenuItem
        Me.MenuItemZoomFit = New System.Windows.Forms.MenuItem
        Me.MenuItemMainOptions = New System.Windows.Forms.MenuItem
        Me.MenuItemOptions = New System.Windows.Forms.MenuItem
        Me.MenuItemWindow = New System.Windows.Forms.MenuItem
        Me.MenuItemLock = New System.Windows.Forms.MenuItem
        Me.MenuItem2 = New System.Windows.Forms.MenuItem
        Me.MenuItemTileHorizontal = New System.Windows.Forms.MenuItem
        Me.MenuItemTileVertical = New System.Windows.Forms.MenuItem
        Me.MenuItemCascade = New System.Windows.Forms.MenuItem
        Me.MenuItem6 = New System.Windows.Forms.MenuItem
        Me.MenuItemCloseAll = New System.Windows.Forms.MenuItem
        Me.MenuItem8 = New System.Windows.Forms.MenuItem
        Me.MenuItemMaximizeActive = New System.Windows.Forms.MenuItem
        Me.MenuItemDuplicateActive = New System.Windows.Forms.MenuItem
        Me.MenuItem1 = New System.Windows.Forms.MenuItem
        Me.MenuItemHelp = New System.Windows.Forms.MenuItem
        Me.MenuItemProductLicence = New System.Windows.Forms.MenuItem
        Me.MenuItemAbout = New System.Windows.Forms.MenuItem
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.ToolBar1 = New System.Windows.Forms.ToolBar
        Me.ToolBarButtonOpen = New System.Windows.Forms.ToolBarButton
        Me.ToolBarButtonDelete = New System.Windows.Forms.ToolBarButton
        Me.ToolBarButtonLoadFirst = New System.Windows.Forms.ToolBarButton
        Me.ToolBarButtonLoadPrevious = New System.Windows.Forms.ToolBarButton
        Me.ToolBarButtonLoadNext = New System.Windows.Forms.ToolBarButton
        Me.ToolBarButtonLoadLast = New System.Windows.Forms.ToolBarButton
        Me.ToolBarButtonSeparator1 = New System.Windows.Forms.ToolBarButton
        Me.ToolBarButtonZoomIn = New System.Windows.Forms.ToolBarButton
        Me.ToolBarButtonZoomOut = New System.Windows.Forms.ToolBarButton
        Me.ToolBarButtonZoom = New System.Windows.Forms.ToolBarButton
        Me.ContextMenuZoom1 = New System.Windows.Forms.ContextMenu
        Me.MenuItemZoom1_12 = New System.Windows.Forms.MenuItem
        Me.MenuItemZoom1_25 = New System.Windows.Forms.MenuItem
        Me.MenuItemZoom1_50 = New System.Windows.Forms.MenuItem
        Me.MenuItemZoom1_100 = New System.Windows.Forms.MenuItem
        Me.MenuItemZoom1_200 = New System.Windows.Forms.MenuItem
        Me.MenuItemZoom1_400 = New System.Windows.Forms.MenuItem
        Me.MenuItemZoom1_800 = New System.Windows.Forms.MenuItem
        Me.ToolBarButtonFit = New System.Windows.Forms.ToolBarButton
        Me.ToolBarButtonSeparator2 = New System.Windows.Forms.ToolBarButton
        Me.ToolBarButtonLock = New System.Windows.Forms.ToolBarButton
        Me.ToolBarButtonTileVertical = New System.Windows.Forms.ToolBarButton
        Me.ToolBarButtonTileHorizontal = New System.Windows.Forms.ToolBarButton
        Me.ToolBarButtonDuplicateActive = New System.Windows.Forms.ToolBarButton
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
        Me.TimerClosedHandler = New System.Windows.Forms.Timer(Me.components)
        Me.ContextMenuImage = New System.Windows.Forms.ContextMenu
        Me.MenuItemImageCopyTo = New System.Windows.Forms.MenuItem
        Me.MenuItemImageMoveTo = New System.Windows.Forms.MenuItem
        Me.MenuItemImageDelete = New System.Windows.Forms.MenuItem
        Me.MenuItemImageClose = New System.Windows.Forms.MenuItem
        Me.MenuItemOpenWithEditorSeparator = New System.Windows.Forms.MenuItem
        Me.MenuItemImageOpenWithDefaultEditor = New System.Windows.Forms.MenuItem
        Me.MenuItemLoadSeparator = New System.Windows.Forms.MenuItem
        Me.MenuItemImageLoadFirst = New System.Windows.Forms.MenuItem
        Me.MenuItemImageLoadPrevious = New System.Windows.Forms.MenuItem
        Me.MenuItemImageLoadNext = New System.Windows.Forms.MenuItem
        Me.MenuItemImageLoadLast = New System.Windows.Forms.MenuItem
        Me.MenuItemImageSeparatorZoom = New System.Windows.Forms.MenuItem
        Me.MenuItemImageZoomIn = New System.Windows.Forms.MenuItem
        Me.MenuItemImageZoomOut = New System.Windows.Forms.MenuItem
        Me.MenuItem3 = New System.Windows.Forms.MenuItem
        Me.MenuItemImageZoom12 = New System.Windows.Forms.MenuItem
        Me.MenuItemImageZoom25 = New System.Windows.Forms.MenuItem
        Me.MenuItemImageZoom50 = New System.Windows.Forms.MenuItem
        Me.MenuItemImageZoom100 = New System.Windows.Forms.MenuItem
        Me.MenuItemImageZoom200 = New System.Windows.Forms.MenuItem
        Me.MenuItemImageZoom400 = New System.Windows.Forms.MenuItem
        Me.MenuItemImageZoom800 = New System.Windows.Forms.MenuItem
        Me.MenuItemImageFit = New System.Windows.Forms.MenuItem
        Me.MenuItemMaximizeSeparator = New System.Windows.Forms.MenuItem
        Me.MenuItemImageMaximize = New System.Windows.Forms.MenuItem
        Me.MenuItemImageDuplicate = New System.Windows.Forms.MenuItem
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog
        Me.SuspendLayout()
        '
        'MainMenu1
        '
        Me.MainMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItemFile, Me.MenuItemView, Me.MenuItemMainOptions, Me.MenuItemWindow, Me.MenuItem1})
        '
        'MenuItemFile
        '
        Me.MenuItemFile.Index = 0
        Me.MenuItemFile.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItemOpen, Me.MenuItemCopyTo, Me.MenuItemMoveTo, Me.MenuItemDelete, Me.MenuItemClose, Me.MenuItemOpenWithDefaultEditorSeparator, Me.MenuItemOpenWithDefaultEditor, Me.MenuItemNavigationSeparator, Me.MenuItemLoadFirst, Me.MenuItemLoadPrevious, Me.MenuItemLoadNext, Me.MenuItemLoadLast, Me.MenuItem7, Me.MenuItemExit})
        Me.MenuItemFile.Text = "&File"
        '
        'MenuItemOpen
        '
        Me.MenuItemOpen.Index = 0
        Me.MenuItemOpen.Text = "&Open...  (CTRL+O)"
        '
        'MenuItemCopyTo
        '
        Me.MenuItemCopyTo.Index = 1
        Me.MenuItemCopyTo.Text = "Co&py to..."
        '
        'MenuItemMoveTo
        '
        Me.MenuItemMoveTo.Index = 2
        Me.MenuItemMoveTo.Text = "&Move to..."
        '
        'MenuItemDelete
        '
        Me.MenuItemDelete.Index = 3
        Me.MenuItemDelete.Text = "D&elete  (CANC)"
        '
        'MenuItemClose
        '
        Me.MenuItemClose.Index = 4
        Me.MenuItemClose.Text = "&Close  (CTRL+F4)"
        '
        'MenuItemOpenWithDefaultEditorSeparator
        '
        Me.MenuItemOpenWithDefaultEditorSeparator.Index = 5
        Me.MenuItemOpenWithDefaultEditorSeparator.Text = "-"
        '
        'MenuItemOpenWithDefaultEditor
        '
        Me.MenuItemOpenWithDefaultEditor.Index = 6
        Me.MenuItemOpenWithDefaultEditor.Text = "Open with de&fault editor"
        '
        'MenuItemNavigationSeparator
        '
        Me.MenuItemNavigationSeparator.Index = 7
        Me.MenuItemNavigationSeparator.Text = "-"
        '
        'MenuItemLoadFirst
        '
        Me.MenuItemLoadFirst.Index = 8
        Me.MenuItemLoadFirst.Text = "Load f&irst (HOME)"
        '
        'MenuItemLoadPrevious
        '
        Me.MenuItemLoadPrevious.Index = 9
        Me.MenuItemLoadPrevious.Text = "Load pre&vious (PAGE UP)"
        '
        'MenuItemLoadNext
        '
        Me.MenuItemLoadNext.Index = 10
        Me.MenuItemLoadNext.Text = "Load &next (PAGE DOWN)"
        '
        'MenuItemLoadLast
        '
        Me.MenuItemLoadLast.Index = 11
        Me.MenuItemLoadLast.Text = "Load &last (END)"
        '
        'MenuItem7
        '
        Me.MenuItem7.Index = 12
        Me.MenuItem7.Text = "-"
        '
        'MenuItemExit
        '
        Me.MenuItemExit.Index = 13
        Me.MenuItemExit.Text = "&Exit  (ESC)"
        '
        'MenuItemView
        '
        Me.MenuItemView.Index = 1
        Me.MenuItemView.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItemZoomIn, Me.MenuItemZoomOut, Me.MenuItemZoom, Me.MenuItemZoomFit})
        Me.MenuItemView.Text = "&View"
        '
        'MenuItemZoomIn
        '
        Me.MenuItemZoomIn.Index = 0
        Me.MenuItemZoomIn.Text = "Zoom &in  (+)"
        '
        'MenuItemZoomOut
        '
        Me.MenuItemZoomOut.Index = 1
        Me.MenuItemZoomOut.Text = "Zoom &out  (-)"
        '
        'MenuItemZoom
        '
        Me.MenuItemZoom.Index = 2
        Me.MenuItemZoom.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItemZoom12, Me.MenuItemZoom25, Me.MenuItemZoom50, Me.MenuItemZoom100, Me.MenuItemZoom200, Me.MenuItemZoom400, Me.MenuItemZoom800})
        Me.MenuItemZoom.Text = "&Zoom"
        '
        'MenuItemZoom12
        '
        Me.MenuItemZoom12.Index = 0
        Me.MenuItemZoom12.Text = "12.5%"
        '
        'MenuItemZoom25
        '
        Me.MenuItemZoom25.Index = 1
        Me.MenuItemZoom25.Text = "25%"
        '
        'MenuItemZoom50
        '
        Me.MenuItemZoom50.Index = 2
        Me.MenuItemZoom50.Text = "50%"
        '
        'MenuItemZoom100
        '
        Me.MenuItemZoom100.Index = 3
        Me.MenuItemZoom100.Text = "100%  (1)"
        '
        'MenuItemZoom200
        '
        Me.MenuItemZoom200.Index = 4
        Me.MenuItemZoom200.Text = "200%"
        '
        'MenuItemZoom400
        '
        Me.MenuItemZoom400.Index = 5
        Me.MenuItemZoom400.Text = "400%"
        '
        'MenuItemZoom800
        '
        Me.MenuItemZoom800.Index = 6
        Me.MenuItemZoom800.Text = "800%"
        '
        'MenuItemZoomFit
        '
        Me.MenuItemZoomFit.Index = 3
        Me.MenuItemZoomFit.Text = "&Fit  (F)"
        '
        'MenuItemMainOptions
        '
        Me.MenuItemMainOptions.Index = 2
        Me.MenuItemMainOptions.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItemOptions})
        Me.MenuItemMainOptions.Text = "&Options"
        '
        'MenuItemOptions
        '
        Me.MenuItemOptions.Index = 0
        Me.MenuItemOptions.Text = "O&ptions..."
        '
        'MenuItemWindow
        '
        Me.MenuItemWindow.Index = 3
        Me.MenuItemWindow.MdiList = True
        Me.MenuItemWindow.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItemLock, Me.MenuItem2, Me.MenuItemTileHorizontal, Me.MenuItemTileVertical, Me.MenuItemCascade, Me.MenuItem6, Me.MenuItemCloseAll, Me.MenuItem8, Me.MenuItemMaximizeActive, Me.MenuItemDuplicateActive})
        Me.MenuItemWindow.Text = "&Window"
        '
        'MenuItemLock
        '
        Me.MenuItemLock.Checked = True
        Me.MenuItemLock.Index = 0
        Me.MenuItemLock.Text = "&Lock  (L)"
        '
        'MenuItem2
        '
        Me.MenuItem2.Index = 1
        Me.MenuItem2.Text = "-"
        '
        'MenuItemTileHorizontal
        '
        Me.MenuItemTileHorizontal.Index = 2
        Me.MenuItemTileHorizontal.Text = "Tile &horizontal  (H)"
        '
        'MenuItemTileVertical
        '
        Me.MenuItemTileVertical.Index = 3
        Me.MenuItemTileVertical.Text = "Tile &vertical  (V)"
        '
        'MenuItemCascade
        '
        Me.MenuItemCascade.Index = 4
        Me.MenuItemCascade.Text = "&Cascade"
        '
        'MenuItem6
        '
        Me.MenuItem6.Index = 5
        Me.MenuItem6.Text = "-"
        '
        'MenuItemCloseAll
        '
        Me.MenuItemCloseAll.Index = 6
        Me.MenuItemCloseAll.Text = "Close &all"
        '
        'MenuItem8
        '
        Me.MenuItem8.Index = 7
        Me.MenuItem8.Text = "-"
        '
        'MenuItemMaximizeActive
        '
        Me.MenuItemMaximizeActive.Index = 8
        Me.MenuItemMaximizeActive.Text = "&Maximize active window  (ENTER)"
        '
        'MenuItemDuplicateActive
        '
        Me.MenuItemDuplicateActive.Index = 9
        Me.MenuItemDuplicateActive.Text = "&Duplicate active window (D)"
        '
        'MenuItem1
        '
        Me.MenuItem1.Index = 4
        Me.MenuItem1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItemHelp, Me.MenuItemProductLicence, Me.MenuItemAbout})
        Me.MenuItem1.Text = "&?"
        '
        'MenuItemHelp
        '
        Me.MenuItemHelp.Index = 0
        Me.MenuItemHelp.Text = "&Help  (F1)"
        '
        'MenuItemProductLicence
        '
        Me.MenuItemProductLicence.Index = 1
        Me.MenuItemProductLicence.Text = "&Licence agreement"
        '
        'MenuItemAbout
        '
        Me.MenuItemAbout.Index = 2
        Me.MenuItemAbout.Text = "&About..."
        '
        'ImageList1
        '
        Me.ImageList1.ImageSize = New System.Drawing.Size(16, 16)
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        '
        'ToolBar1
        '
        Me.ToolBar1.Appearance = System.Windows.Forms.ToolBarAppearance.Flat
        Me.ToolBar1.Buttons.AddRange(New System.Windows.Forms.ToolBarButton() {Me.ToolBarButtonOpen, Me.ToolBarButtonDelete, Me.ToolBarButtonLoadFirst, Me.ToolBarButtonLoadPrevious, Me.ToolBarButtonLoadNext, Me.ToolBarButtonLoadLast, Me.ToolBarButtonSeparator1, Me.ToolBarButtonZoomIn, Me.ToolBarButtonZoomOut, Me.ToolBarButtonZoom, Me.ToolBarButtonFit, Me.ToolBarButtonSeparator2, Me.ToolBarButtonLock, Me.ToolBarButtonTileVertical, Me.ToolBarButtonTileHorizontal, Me.ToolBarButtonDuplicateActive})
        Me.ToolBar1.ButtonSize = New System.Drawing.Size(16, 16)
        Me.ToolBar1.DropDownArrows = True
        Me.ToolBar1.ImageList = Me.ImageList1
        Me.ToolBar1.Location = New System.Drawing.Point(0, 0)
        Me.ToolBar1.Name = "ToolBar1"
        Me.ToolBar1.ShowToolTips = True
        Me.ToolBar1.Size = New System.Drawing.Size(632, 28)
        Me.ToolBar1.TabIndex = 23
        '
        'ToolBarButtonOpen
        '
        Me.ToolBarButtonOpen.ImageIndex = 4
        Me.ToolBarButtonOpen.ToolTipText = "Open file (CTRL+O)"
        '
        'ToolBarButtonDelete
        '
        Me.ToolBarButtonDelete.ImageIndex = 5
        Me.ToolBarButtonDelete.ToolTipText = "Delete (CANC)"
        '
        'ToolBarButtonLoadFirst
        '
        Me.ToolBarButtonLoadFirst.ImageIndex = 9
        Me.ToolBarButtonLoadFirst.ToolTipText = "Load first file in the directory (HOME)"
        '
        'ToolBarButtonLoadPrevious
        '
        Me.ToolBarButtonLoadPrevious.ImageIndex = 10
        Me.ToolBarButtonLoadPrevious.ToolTipText = "Load previous file in the directory (PG UP)"
        '
        'ToolBarButtonLoadNext
        '
        Me.ToolBarButtonLoadNext.ImageIndex = 11
        Me.ToolBarButtonLoadNext.ToolTipText = "Load next file in the directory (PG DOWN)"
        '
        'ToolBarButtonLoadLast
        '
        Me.ToolBarButtonLoadLast.ImageIndex = 12
        Me.ToolBarButtonLoadLast.ToolTipText = "Load last file in the directory (END)"
        '
        'ToolBarButtonSeparator1
        '
        Me.ToolBarButtonSeparator1.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'ToolBarButtonZoomIn
        '
        Me.ToolBarButtonZoomIn.ImageIndex = 0
        Me.ToolBarButtonZoomIn.ToolTipText = "Zoom in (+)"
        '
        'ToolBarButtonZoomOut
        '
        Me.ToolBarButtonZoomOut.ImageIndex = 1
        Me.ToolBarButtonZoomOut.ToolTipText = "Zoom out (-)"
        '
        'ToolBarButtonZoom
        '
        Me.ToolBarButtonZoom.DropDownMenu = Me.ContextMenuZoom1
        Me.ToolBarButtonZoom.ImageIndex = 2
        Me.ToolBarButtonZoom.Style = System.Windows.Forms.ToolBarButtonStyle.DropDownButton
        Me.ToolBarButtonZoom.ToolTipText = "Zoom 100% or... (1)"
        '
        'ContextMenuZoom1
        '
        Me.ContextMenuZoom1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItemZoom1_12, Me.MenuItemZoom1_25, Me.MenuItemZoom1_50, Me.MenuItemZoom1_100, Me.MenuItemZoom1_200, Me.MenuItemZoom1_400, Me.MenuItemZoom1_800})
        '
        'MenuItemZoom1_12
        '
        Me.MenuItemZoom1_12.Index = 0
        Me.MenuItemZoom1_12.Text = "12.5%"
        '
        'MenuItemZoom1_25
        '
        Me.MenuItemZoom1_25.Index = 1
        Me.MenuItemZoom1_25.Text = "25%"
        '
        'MenuItemZoom1_50
        '
        Me.MenuItemZoom1_50.Index = 2
        Me.MenuItemZoom1_50.Text = "50%"
        '
        'MenuItemZoom1_100
        '
        Me.MenuItemZoom1_100.Index = 3
        Me.MenuItemZoom1_100.Text = "100%"
        '
        'MenuItemZoom1_200
        '
        Me.MenuItemZoom1_200.Index = 4
        Me.MenuItemZoom1_200.Text = "200%"
        '
        'MenuItemZoom1_400
        '
        Me.MenuItemZoom1_400.Index = 5
        Me.MenuItemZoom1_400.Text = "400%"
        '
        'MenuItemZoom1_800
        '
        Me.MenuItemZoom1_800.Index = 6
        Me.MenuItemZoom1_800.Text = "800%"
        '
        'ToolBarButtonFit
        '
        Me.ToolBarButtonFit.ImageIndex = 3
        Me.ToolBarButtonFit.ToolTipText = "Fit in frame (F)"
        '
        'ToolBarButtonSeparator2
        '
        Me.ToolBarButtonSeparator2.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'ToolBarButtonLock
        '
        Me.ToolBarButtonLock.ImageIndex = 6
        Me.ToolBarButtonLock.ToolTipText = "Lock (L)"
        '
        'ToolBarButtonTileVertical
        '
        Me.ToolBarButtonTileVertical.ImageIndex = 7
        Me.ToolBarButtonTileVertical.Style = System.Windows.Forms.ToolBarButtonStyle.ToggleButton
        Me.ToolBarButtonTileVertical.ToolTipText = "Tile vertical (V)"
        '
        'ToolBarButtonTileHorizontal
        '
        Me.ToolBarButtonTileHorizontal.ImageIndex = 8
        Me.ToolBarButtonTileHorizontal.Style = System.Windows.Forms.ToolBarButtonStyle.ToggleButton
        Me.ToolBarButtonTileHorizontal.ToolTipText = "Tile horizontal (H)"
        '
        'ToolBarButtonDuplicateActive
        '
        Me.ToolBarButtonDuplicateActive.ImageIndex = 13
        Me.ToolBarButtonDuplicateActive.ToolTipText = "Duplicate active window (D)"
        '
        'TimerClosedHandler
        '
        Me.TimerClosedHandler.Interval = 10
        '
        'ContextMenuImage
        '
        Me.ContextMenuImage.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItemImageCopyTo, Me.MenuItemImageMoveTo, Me.MenuItemImageDelete, Me.MenuItemImageClose, Me.MenuItemOpenWithEditorSeparator, Me.MenuItemImageOpenWithDefaultEditor, Me.MenuItemLoadSeparator, Me.MenuItemImageLoadFirst, Me.MenuItemImageLoadPrevious, Me.MenuItemImageLoadNext, Me.MenuItemImageLoadLast, Me.MenuItemImageSeparatorZoom, Me.MenuItemImageZoomIn, Me.MenuItemImageZoomOut, Me.MenuItem3, Me.MenuItemImageFit, Me.MenuItemMaximizeSeparator, Me.MenuItemImageMaximize, Me.MenuItemImageDuplicate})
        '
        'MenuItemImageCopyTo
        '
        Me.MenuItemImageCopyTo.Index = 0
        Me.MenuItemImageCopyTo.Text = "Co&py to..."
        '
        'MenuItemImageMoveTo
        '
        Me.MenuItemImageMoveTo.Index = 1
        Me.MenuItemImageMoveTo.Text = "&Move to..."
        '
        'MenuItemImageDelete
        '
        Me.MenuItemImageDelete.Index = 2
        Me.MenuItemImageDelete.Text = "D&elete (CANC)"
        '
        'MenuItemImageClose
        '
        Me.MenuItemImageClose.Index = 3
        Me.MenuItemImageClose.Text = "&Close (CTRL+F4)"
        '
        'MenuItemOpenWithEditorSeparator
        '
        Me.MenuItemOpenWithEditorSeparator.Index = 4
        Me.MenuItemOpenWithEditorSeparator.Text = "-"
        '
        'MenuItemImageOpenWithDefaultEditor
        '
        Me.MenuItemImageOpenWithDefaultEditor.Index = 5
        Me.MenuItemImageOpenWithDefaultEditor.Text = "Open with de&fault editor"
        '
        'MenuItemLoadSeparator
        '
        Me.MenuItemLoadSeparator.Index = 6
        Me.MenuItemLoadSeparator.Text = "-"
        '
        'MenuItemImageLoadFirst
        '
        Me.MenuItemImageLoadFirst.Index = 7
        Me.MenuItemImageLoadFirst.Text = "Load &first (HOME)"
        '
        'MenuItemImageLoadPrevious
        '
        Me.MenuItemImageLoadPrevious.Index = 8
        Me.MenuItemImageLoadPrevious.Text = "Load pre&vious (PAGE UP)"
        '
        'MenuItemImageLoadNext
        '
        Me.MenuItemImageLoadNext.Index = 9
        Me.MenuItemImageLoadNext.Text = "Load &next (PAGE DOWN)"
        '
        'MenuItemImageLoadLast
        '
        Me.MenuItemImageLoadLast.Index = 10
        Me.MenuItemImageLoadLast.Text = "Load &last (END)"
        '
        'MenuItemImageSeparatorZoom
        '
        Me.MenuItemImageSeparatorZoom.Index = 11
        Me.MenuItemImageSeparatorZoom.Text = "-"
        '
        'MenuItemImageZoomIn
        '
        Me.MenuItemImageZoomIn.Index = 12
        Me.MenuItemImageZoomIn.Text = "Zoom &in (+)"
        '
        'MenuItemImageZoomOut
        '
        Me.MenuItemImageZoomOut.Index = 13
        Me.MenuItemImageZoomOut.Text = "Zoom &out (-)"
        '
        'MenuItem3
        '
        Me.MenuItem3.Index = 14
        Me.MenuItem3.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItemImageZoom12, Me.MenuItemImageZoom25, Me.MenuItemImageZoom50, Me.MenuItemImageZoom100, Me.MenuItemImageZoom200, Me.MenuItemImageZoom400, Me.MenuItemImageZoom800})
        Me.MenuItem3.Text = "Zoom"
        '
        'MenuItemImageZoom12
        '
        Me.MenuItemImageZoom12.Index = 0
        Me.MenuItemImageZoom12.Text = "12.5%"
        '
        'MenuItemImageZoom25
        '
        Me.MenuItemImageZoom25.Index = 1
        Me.MenuItemImageZoom25.Text = "25%"
        '
        'MenuItemImageZoom50
        '
        Me.MenuItemImageZoom50.Index = 2
        Me.MenuItemImageZoom50.Text = "50%"
        '
        'MenuItemImageZoom100
        '
        Me.MenuItemImageZoom100.Index = 3
        Me.MenuItemImageZoom100.Text = "100%  (1)"
        '
        'MenuItemImageZoom200
        '
        Me.MenuItemImageZoom200.Index = 4
        Me.MenuItemImageZoom200.Text = "200%"
        '
        'MenuItemImageZoom400
        '
        Me.MenuItemImageZoom400.Index = 5
        Me.MenuItemImageZoom400.Text = "400%"
        '
        'MenuItemImageZoom800
        '
        Me.MenuItemImageZoom800.Index = 6
        Me.MenuItemImageZoom800.Text = "800%"
        '
        'MenuItemImageFit
        '
        Me.MenuItemImageFit.Index = 15
        Me.MenuItemImageFit.Text = "&Fit (F)"
        '
        'MenuItemMaximizeSeparator
        '
        Me.MenuItemMaximizeSeparator.Index = 16
        Me.MenuItemMaximizeSeparator.Text = "-"
        '
        'MenuItemImageMaximize
        '
        Me.MenuItemImageMaximize.Index = 17
        Me.MenuItemImageMaximize.Text = "&Maximize (ENTER)"
        '
        'MenuItemImageDuplicate
        '
        Me.MenuItemImageDuplicate.Index = 18
        Me.MenuItemImageDuplicate.Text = "D&uplicate (D)"
        '
        'FormMain
        '
        Me.AllowDrop = True
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(632, 433)
        Me.Controls.Add(Me.ToolBar1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.IsMdiContainer = True
        Me.KeyPreview = True
        Me.Menu = Me.MainMenu1
        Me.Name = "FormMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Drararen MultImage"
        Me.ResumeLayout(False)

    End Sub

End Class
