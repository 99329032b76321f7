Partial Class FormImage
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

	Friend WithEvents StatusBar1 As System.Windows.Forms.StatusBar
	Friend WithEvents StatusBarPanelZoom As System.Windows.Forms.StatusBarPanel
	Friend WithEvents ImagePanel1 As MultImage.ImagePanel
	Friend WithEvents StatusBarPanelSize As System.Windows.Forms.StatusBarPanel
	Friend WithEvents StatusBarPanelInfo As System.Windows.Forms.StatusBarPanel
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.  
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(FormImage))
		Me.StatusBar1 = New System.Windows.Forms.StatusBar
		Me.StatusBarPanelZoom = New System.Windows.Forms.StatusBarPanel
		Me.StatusBarPanelSize = New System.Windows.Forms.StatusBarPanel
		Me.StatusBarPanelInfo = New System.Windows.Forms.StatusBarPanel
		Me.ImagePanel1 = New MultImage.ImagePanel
		CType(Me.StatusBarPanelZoom, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.StatusBarPanelSize, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.StatusBarPanelInfo, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'StatusBar1
		'
		Me.StatusBar1.Location = New System.Drawing.Point(0, 251)
		Me.StatusBar1.Name = "StatusBar1"
		Me.StatusBar1.Panels.AddRange(New System.Windows.Forms.StatusBarPanel() {Me.StatusBarPanelZoom, Me.StatusBarPanelSize, Me.StatusBarPanelInfo})
		Me.StatusBar1.ShowPanels = True
		Me.StatusBar1.Size = New System.Drawing.Size(292, 22)
		Me.StatusBar1.TabIndex = 24
		'
		'StatusBarPanelZoom
		'
		Me.StatusBarPanelZoom.AutoSize = System.Windows.Forms.StatusBarPanelAutoSize.Contents
		Me.StatusBarPanelZoom.MinWidth = 1
		Me.StatusBarPanelZoom.ToolTipText = "zoom"
		Me.StatusBarPanelZoom.Width = 10
		'
		'StatusBarPanelSize
		'
		Me.StatusBarPanelSize.AutoSize = System.Windows.Forms.StatusBarPanelAutoSize.Contents
		Me.StatusBarPanelSize.MinWidth = 1
		Me.StatusBarPanelSize.ToolTipText = "size"
		Me.StatusBarPanelSize.Width = 10
		'
		'StatusBarPanelInfo
		'
		Me.StatusBarPanelInfo.AutoSize = System.Windows.Forms.StatusBarPanelAutoSize.Spring
		Me.StatusBarPanelInfo.ToolTipText = "Info"
		Me.StatusBarPanelInfo.Width = 256
		'
		'ImagePanel1
		'
		Me.ImagePanel1.BorderWidth = 1
		Me.ImagePanel1.Dock = System.Windows.Forms.DockStyle.Fill
		Me.ImagePanel1.Location = New System.Drawing.Point(0, 0)
		Me.ImagePanel1.Name = "ImagePanel1"
		Me.ImagePanel1.Size = New System.Drawing.Size(292, 251)
		Me.ImagePanel1.TabIndex = 25
		'
		'FormImage
		'
		Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
		Me.ClientSize = New System.Drawing.Size(292, 273)
		Me.Controls.Add(Me.ImagePanel1)
		Me.Controls.Add(Me.StatusBar1)
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.KeyPreview = True
		Me.MinimizeBox = False
		Me.Name = "FormImage"
		Me.Text = "FormImage"
		CType(Me.StatusBarPanelZoom, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.StatusBarPanelSize, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.StatusBarPanelInfo, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)

	End Sub

End Class
