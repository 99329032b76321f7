Partial Class FormOptions
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    Friend WithEvents ButtonOK As System.Windows.Forms.Button
    Friend WithEvents ButtonCancel As System.Windows.Forms.Button
    Friend WithEvents CheckBoxFullPath As System.Windows.Forms.CheckBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TextBoxZoomStep As System.Windows.Forms.TextBox
    Friend WithEvents ButtonDefault As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents RadioButtonInterpolationNone As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButtonInterpolationHighQuality As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButtonInterpolationHighFidelity As System.Windows.Forms.RadioButton
    Friend WithEvents ButtonHelp As System.Windows.Forms.Button
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents RadioButtonStartTileHorizontal As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButtonStartTileVertical As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButtonStartTileNone As System.Windows.Forms.RadioButton
    Friend WithEvents CheckBoxRecycleBin As System.Windows.Forms.CheckBox
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPageView As System.Windows.Forms.TabPage
    Friend WithEvents TabPageFile As System.Windows.Forms.TabPage
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents TextBoxInitialFolder As System.Windows.Forms.TextBox
    Friend WithEvents ButtonSelectInitialFolder As System.Windows.Forms.Button
    Friend WithEvents ComboBoxInitialFolderType As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBoxCopyToInitialFolderType As System.Windows.Forms.ComboBox
    Friend WithEvents TextBoxCopyToInitialFolder As System.Windows.Forms.TextBox
    Friend WithEvents ButtonSelectCopyToInitialFolder As System.Windows.Forms.Button
    Friend WithEvents ComboBoxMoveToInitialFolderType As System.Windows.Forms.ComboBox
    Friend WithEvents TextBoxMoveToInitialFolder As System.Windows.Forms.TextBox
    Friend WithEvents ButtonSelectMoveToInitialFolder As System.Windows.Forms.Button
    <DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(FormOptions))
        Me.ButtonOK = New System.Windows.Forms.Button
        Me.ButtonCancel = New System.Windows.Forms.Button
        Me.CheckBoxFullPath = New System.Windows.Forms.CheckBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.TextBoxZoomStep = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.ButtonDefault = New System.Windows.Forms.Button
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.RadioButtonInterpolationHighFidelity = New System.Windows.Forms.RadioButton
        Me.RadioButtonInterpolationHighQuality = New System.Windows.Forms.RadioButton
        Me.RadioButtonInterpolationNone = New System.Windows.Forms.RadioButton
        Me.ButtonHelp = New System.Windows.Forms.Button
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.RadioButtonStartTileHorizontal = New System.Windows.Forms.RadioButton
        Me.RadioButtonStartTileVertical = New System.Windows.Forms.RadioButton
        Me.RadioButtonStartTileNone = New System.Windows.Forms.RadioButton
        Me.CheckBoxRecycleBin = New System.Windows.Forms.CheckBox
        Me.TextBoxInitialFolder = New System.Windows.Forms.TextBox
        Me.ButtonSelectInitialFolder = New System.Windows.Forms.Button
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog
        Me.ComboBoxInitialFolderType = New System.Windows.Forms.ComboBox
        Me.ComboBoxCopyToInitialFolderType = New System.Windows.Forms.ComboBox
        Me.TextBoxCopyToInitialFolder = New System.Windows.Forms.TextBox
        Me.ButtonSelectCopyToInitialFolder = New System.Windows.Forms.Button
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.TabPageView = New System.Windows.Forms.TabPage
        Me.TabPageFile = New System.Windows.Forms.TabPage
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.ComboBoxMoveToInitialFolderType = New System.Windows.Forms.ComboBox
        Me.ButtonSelectMoveToInitialFolder = New System.Windows.Forms.Button
        Me.TextBoxMoveToInitialFolder = New System.Windows.Forms.TextBox
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPageView.SuspendLayout()
        Me.TabPageFile.SuspendLayout()
        Me.SuspendLayout()
        '
        'ButtonOK
        '
        Me.ButtonOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonOK.Location = New System.Drawing.Point(312, 360)
        Me.ButtonOK.Name = "ButtonOK"
        Me.ButtonOK.Size = New System.Drawing.Size(72, 24)
        Me.ButtonOK.TabIndex = 10
        Me.ButtonOK.Text = "&Ok"
        '
        'ButtonCancel
        '
        Me.ButtonCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.ButtonCancel.Location = New System.Drawing.Point(472, 360)
        Me.ButtonCancel.Name = "ButtonCancel"
        Me.ButtonCancel.Size = New System.Drawing.Size(72, 24)
        Me.ButtonCancel.TabIndex = 12
        Me.ButtonCancel.Text = "&Cancel"
        '
        'CheckBoxFullPath
        '
        Me.CheckBoxFullPath.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CheckBoxFullPath.Location = New System.Drawing.Point(16, 40)
        Me.CheckBoxFullPath.Name = "CheckBoxFullPath"
        Me.CheckBoxFullPath.Size = New System.Drawing.Size(192, 16)
        Me.CheckBoxFullPath.TabIndex = 3
        Me.CheckBoxFullPath.Text = "Show full file path in the title bar:"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(16, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(72, 16)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "Zoom step:"
        '
        'TextBoxZoomStep
        '
        Me.TextBoxZoomStep.Location = New System.Drawing.Point(176, 16)
        Me.TextBoxZoomStep.MaxLength = 2
        Me.TextBoxZoomStep.Name = "TextBoxZoomStep"
        Me.TextBoxZoomStep.Size = New System.Drawing.Size(32, 20)
        Me.TextBoxZoomStep.TabIndex = 2
        Me.TextBoxZoomStep.Text = ""
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(208, 16)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(16, 16)
        Me.Label2.TabIndex = 5
        Me.Label2.Text = "%"
        '
        'ButtonDefault
        '
        Me.ButtonDefault.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonDefault.Location = New System.Drawing.Point(392, 360)
        Me.ButtonDefault.Name = "ButtonDefault"
        Me.ButtonDefault.Size = New System.Drawing.Size(72, 24)
        Me.ButtonDefault.TabIndex = 11
        Me.ButtonDefault.Text = "&Default"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.RadioButtonInterpolationHighFidelity)
        Me.GroupBox1.Controls.Add(Me.RadioButtonInterpolationHighQuality)
        Me.GroupBox1.Controls.Add(Me.RadioButtonInterpolationNone)
        Me.GroupBox1.Location = New System.Drawing.Point(8, 88)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(360, 72)
        Me.GroupBox1.TabIndex = 5
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Interpolation"
        '
        'RadioButtonInterpolationHighFidelity
        '
        Me.RadioButtonInterpolationHighFidelity.Location = New System.Drawing.Point(8, 48)
        Me.RadioButtonInterpolationHighFidelity.Name = "RadioButtonInterpolationHighFidelity"
        Me.RadioButtonInterpolationHighFidelity.Size = New System.Drawing.Size(344, 16)
        Me.RadioButtonInterpolationHighFidelity.TabIndex = 2
        Me.RadioButtonInterpolationHighFidelity.Text = "High fidelity (high quality for reductions, none for enlargements)"
        '
        'RadioButtonInterpolationHighQuality
        '
        Me.RadioButtonInterpolationHighQuality.Location = New System.Drawing.Point(8, 32)
        Me.RadioButtonInterpolationHighQuality.Name = "RadioButtonInterpolationHighQuality"
        Me.RadioButtonInterpolationHighQuality.Size = New System.Drawing.Size(224, 16)
        Me.RadioButtonInterpolationHighQuality.TabIndex = 1
        Me.RadioButtonInterpolationHighQuality.Text = "High quality (slow, pre-filtered bicubic)"
        '
        'RadioButtonInterpolationNone
        '
        Me.RadioButtonInterpolationNone.Location = New System.Drawing.Point(8, 16)
        Me.RadioButtonInterpolationNone.Name = "RadioButtonInterpolationNone"
        Me.RadioButtonInterpolationNone.Size = New System.Drawing.Size(136, 16)
        Me.RadioButtonInterpolationNone.TabIndex = 0
        Me.RadioButtonInterpolationNone.Text = "None (fast, nearest)"
        '
        'ButtonHelp
        '
        Me.ButtonHelp.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonHelp.Location = New System.Drawing.Point(552, 360)
        Me.ButtonHelp.Name = "ButtonHelp"
        Me.ButtonHelp.Size = New System.Drawing.Size(72, 24)
        Me.ButtonHelp.TabIndex = 13
        Me.ButtonHelp.Text = "&Help"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.RadioButtonStartTileHorizontal)
        Me.GroupBox2.Controls.Add(Me.RadioButtonStartTileVertical)
        Me.GroupBox2.Controls.Add(Me.RadioButtonStartTileNone)
        Me.GroupBox2.Location = New System.Drawing.Point(272, 8)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(96, 72)
        Me.GroupBox2.TabIndex = 1
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Start tile"
        '
        'RadioButtonStartTileHorizontal
        '
        Me.RadioButtonStartTileHorizontal.Location = New System.Drawing.Point(8, 48)
        Me.RadioButtonStartTileHorizontal.Name = "RadioButtonStartTileHorizontal"
        Me.RadioButtonStartTileHorizontal.Size = New System.Drawing.Size(80, 16)
        Me.RadioButtonStartTileHorizontal.TabIndex = 2
        Me.RadioButtonStartTileHorizontal.Text = "Horizontal"
        '
        'RadioButtonStartTileVertical
        '
        Me.RadioButtonStartTileVertical.Location = New System.Drawing.Point(8, 32)
        Me.RadioButtonStartTileVertical.Name = "RadioButtonStartTileVertical"
        Me.RadioButtonStartTileVertical.Size = New System.Drawing.Size(80, 16)
        Me.RadioButtonStartTileVertical.TabIndex = 1
        Me.RadioButtonStartTileVertical.Text = "Vertical"
        '
        'RadioButtonStartTileNone
        '
        Me.RadioButtonStartTileNone.Location = New System.Drawing.Point(8, 16)
        Me.RadioButtonStartTileNone.Name = "RadioButtonStartTileNone"
        Me.RadioButtonStartTileNone.Size = New System.Drawing.Size(80, 16)
        Me.RadioButtonStartTileNone.TabIndex = 0
        Me.RadioButtonStartTileNone.Text = "None"
        '
        'CheckBoxRecycleBin
        '
        Me.CheckBoxRecycleBin.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CheckBoxRecycleBin.Location = New System.Drawing.Point(8, 8)
        Me.CheckBoxRecycleBin.Name = "CheckBoxRecycleBin"
        Me.CheckBoxRecycleBin.Size = New System.Drawing.Size(160, 16)
        Me.CheckBoxRecycleBin.TabIndex = 0
        Me.CheckBoxRecycleBin.Text = "Delete to recycle bin:"
        '
        'TextBoxInitialFolder
        '
        Me.TextBoxInitialFolder.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBoxInitialFolder.Location = New System.Drawing.Point(296, 40)
        Me.TextBoxInitialFolder.Name = "TextBoxInitialFolder"
        Me.TextBoxInitialFolder.Size = New System.Drawing.Size(280, 20)
        Me.TextBoxInitialFolder.TabIndex = 2
        Me.TextBoxInitialFolder.Text = ""
        '
        'ButtonSelectInitialFolder
        '
        Me.ButtonSelectInitialFolder.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonSelectInitialFolder.Location = New System.Drawing.Point(576, 40)
        Me.ButtonSelectInitialFolder.Name = "ButtonSelectInitialFolder"
        Me.ButtonSelectInitialFolder.Size = New System.Drawing.Size(24, 20)
        Me.ButtonSelectInitialFolder.TabIndex = 3
        Me.ButtonSelectInitialFolder.Text = "..."
        '
        'ComboBoxInitialFolderType
        '
        Me.ComboBoxInitialFolderType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxInitialFolderType.Location = New System.Drawing.Point(152, 40)
        Me.ComboBoxInitialFolderType.Name = "ComboBoxInitialFolderType"
        Me.ComboBoxInitialFolderType.Size = New System.Drawing.Size(144, 21)
        Me.ComboBoxInitialFolderType.TabIndex = 1
        '
        'ComboBoxCopyToInitialFolderType
        '
        Me.ComboBoxCopyToInitialFolderType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxCopyToInitialFolderType.Location = New System.Drawing.Point(152, 64)
        Me.ComboBoxCopyToInitialFolderType.Name = "ComboBoxCopyToInitialFolderType"
        Me.ComboBoxCopyToInitialFolderType.Size = New System.Drawing.Size(144, 21)
        Me.ComboBoxCopyToInitialFolderType.TabIndex = 4
        '
        'TextBoxCopyToInitialFolder
        '
        Me.TextBoxCopyToInitialFolder.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBoxCopyToInitialFolder.Location = New System.Drawing.Point(296, 64)
        Me.TextBoxCopyToInitialFolder.Name = "TextBoxCopyToInitialFolder"
        Me.TextBoxCopyToInitialFolder.Size = New System.Drawing.Size(280, 20)
        Me.TextBoxCopyToInitialFolder.TabIndex = 5
        Me.TextBoxCopyToInitialFolder.Text = ""
        '
        'ButtonSelectCopyToInitialFolder
        '
        Me.ButtonSelectCopyToInitialFolder.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonSelectCopyToInitialFolder.Location = New System.Drawing.Point(576, 64)
        Me.ButtonSelectCopyToInitialFolder.Name = "ButtonSelectCopyToInitialFolder"
        Me.ButtonSelectCopyToInitialFolder.Size = New System.Drawing.Size(24, 20)
        Me.ButtonSelectCopyToInitialFolder.TabIndex = 6
        Me.ButtonSelectCopyToInitialFolder.Text = "..."
        '
        'TabControl1
        '
        Me.TabControl1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TabControl1.Controls.Add(Me.TabPageView)
        Me.TabControl1.Controls.Add(Me.TabPageFile)
        Me.TabControl1.Location = New System.Drawing.Point(8, 8)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(616, 344)
        Me.TabControl1.TabIndex = 18
        '
        'TabPageView
        '
        Me.TabPageView.Controls.Add(Me.GroupBox2)
        Me.TabPageView.Controls.Add(Me.Label1)
        Me.TabPageView.Controls.Add(Me.TextBoxZoomStep)
        Me.TabPageView.Controls.Add(Me.Label2)
        Me.TabPageView.Controls.Add(Me.CheckBoxFullPath)
        Me.TabPageView.Controls.Add(Me.GroupBox1)
        Me.TabPageView.Location = New System.Drawing.Point(4, 22)
        Me.TabPageView.Name = "TabPageView"
        Me.TabPageView.Size = New System.Drawing.Size(608, 318)
        Me.TabPageView.TabIndex = 0
        Me.TabPageView.Text = "Viewing"
        '
        'TabPageFile
        '
        Me.TabPageFile.Controls.Add(Me.Label5)
        Me.TabPageFile.Controls.Add(Me.Label4)
        Me.TabPageFile.Controls.Add(Me.Label3)
        Me.TabPageFile.Controls.Add(Me.CheckBoxRecycleBin)
        Me.TabPageFile.Controls.Add(Me.ComboBoxMoveToInitialFolderType)
        Me.TabPageFile.Controls.Add(Me.ButtonSelectMoveToInitialFolder)
        Me.TabPageFile.Controls.Add(Me.TextBoxMoveToInitialFolder)
        Me.TabPageFile.Controls.Add(Me.ComboBoxCopyToInitialFolderType)
        Me.TabPageFile.Controls.Add(Me.ButtonSelectCopyToInitialFolder)
        Me.TabPageFile.Controls.Add(Me.TextBoxCopyToInitialFolder)
        Me.TabPageFile.Controls.Add(Me.TextBoxInitialFolder)
        Me.TabPageFile.Controls.Add(Me.ComboBoxInitialFolderType)
        Me.TabPageFile.Controls.Add(Me.ButtonSelectInitialFolder)
        Me.TabPageFile.Location = New System.Drawing.Point(4, 22)
        Me.TabPageFile.Name = "TabPageFile"
        Me.TabPageFile.Size = New System.Drawing.Size(608, 318)
        Me.TabPageFile.TabIndex = 1
        Me.TabPageFile.Text = "File handling"
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(8, 40)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(144, 16)
        Me.Label5.TabIndex = 21
        Me.Label5.Text = "Initial folder:"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(8, 64)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(144, 16)
        Me.Label4.TabIndex = 20
        Me.Label4.Text = """Copy to..."" initial folder:"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(8, 88)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(144, 16)
        Me.Label3.TabIndex = 19
        Me.Label3.Text = """Move to..."" initial folder:"
        '
        'ComboBoxMoveToInitialFolderType
        '
        Me.ComboBoxMoveToInitialFolderType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxMoveToInitialFolderType.Location = New System.Drawing.Point(152, 88)
        Me.ComboBoxMoveToInitialFolderType.Name = "ComboBoxMoveToInitialFolderType"
        Me.ComboBoxMoveToInitialFolderType.Size = New System.Drawing.Size(144, 21)
        Me.ComboBoxMoveToInitialFolderType.TabIndex = 7
        '
        'ButtonSelectMoveToInitialFolder
        '
        Me.ButtonSelectMoveToInitialFolder.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonSelectMoveToInitialFolder.Location = New System.Drawing.Point(576, 88)
        Me.ButtonSelectMoveToInitialFolder.Name = "ButtonSelectMoveToInitialFolder"
        Me.ButtonSelectMoveToInitialFolder.Size = New System.Drawing.Size(24, 20)
        Me.ButtonSelectMoveToInitialFolder.TabIndex = 9
        Me.ButtonSelectMoveToInitialFolder.Text = "..."
        '
        'TextBoxMoveToInitialFolder
        '
        Me.TextBoxMoveToInitialFolder.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBoxMoveToInitialFolder.Location = New System.Drawing.Point(296, 88)
        Me.TextBoxMoveToInitialFolder.Name = "TextBoxMoveToInitialFolder"
        Me.TextBoxMoveToInitialFolder.Size = New System.Drawing.Size(280, 20)
        Me.TextBoxMoveToInitialFolder.TabIndex = 8
        Me.TextBoxMoveToInitialFolder.Text = ""
        '
        'FormOptions
        '
        Me.AcceptButton = Me.ButtonOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.ButtonCancel
        Me.ClientSize = New System.Drawing.Size(634, 391)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.ButtonHelp)
        Me.Controls.Add(Me.ButtonDefault)
        Me.Controls.Add(Me.ButtonCancel)
        Me.Controls.Add(Me.ButtonOK)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormOptions"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Options - Drararen MultImage"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.TabControl1.ResumeLayout(False)
        Me.TabPageView.ResumeLayout(False)
        Me.TabPageFile.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
