<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ImagePanel
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.HScrollBar1 = New System.Windows.Forms.HScrollBar
        Me.VScrollBar1 = New System.Windows.Forms.VScrollBar
        Me.PanelAngle = New System.Windows.Forms.Panel
        Me.LabelBorderBottom = New System.Windows.Forms.Label
        Me.LabelBorderLeft = New System.Windows.Forms.Label
        Me.LabelBorderTop = New System.Windows.Forms.Label
        Me.LabelBorderRight = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'HScrollBar1
        '
        Me.HScrollBar1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.HScrollBar1.LargeChange = 1000
        Me.HScrollBar1.Location = New System.Drawing.Point(0, 272)
        Me.HScrollBar1.Maximum = 10000
        Me.HScrollBar1.Name = "HScrollBar1"
        Me.HScrollBar1.Size = New System.Drawing.Size(224, 16)
        Me.HScrollBar1.SmallChange = 100
        Me.HScrollBar1.TabIndex = 0
        Me.HScrollBar1.Visible = False
        '
        'VScrollBar1
        '
        Me.VScrollBar1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.VScrollBar1.Location = New System.Drawing.Point(224, 0)
        Me.VScrollBar1.Name = "VScrollBar1"
        Me.VScrollBar1.Size = New System.Drawing.Size(16, 272)
        Me.VScrollBar1.TabIndex = 1
        Me.VScrollBar1.Visible = False
        '
        'PanelAngle
        '
        Me.PanelAngle.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PanelAngle.Location = New System.Drawing.Point(224, 272)
        Me.PanelAngle.Name = "PanelAngle"
        Me.PanelAngle.Size = New System.Drawing.Size(16, 16)
        Me.PanelAngle.TabIndex = 2
        Me.PanelAngle.Visible = False
        '
        'LabelBorderBottom
        '
        Me.LabelBorderBottom.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LabelBorderBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.LabelBorderBottom.Location = New System.Drawing.Point(0, 287)
        Me.LabelBorderBottom.Name = "LabelBorderBottom"
        Me.LabelBorderBottom.Size = New System.Drawing.Size(240, 1)
        Me.LabelBorderBottom.TabIndex = 3
        Me.LabelBorderBottom.Text = "Label1"
        '
        'LabelBorderLeft
        '
        Me.LabelBorderLeft.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LabelBorderLeft.Dock = System.Windows.Forms.DockStyle.Left
        Me.LabelBorderLeft.Location = New System.Drawing.Point(0, 0)
        Me.LabelBorderLeft.Name = "LabelBorderLeft"
        Me.LabelBorderLeft.Size = New System.Drawing.Size(1, 287)
        Me.LabelBorderLeft.TabIndex = 4
        Me.LabelBorderLeft.Text = "Label1"
        '
        'LabelBorderTop
        '
        Me.LabelBorderTop.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LabelBorderTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.LabelBorderTop.Location = New System.Drawing.Point(1, 0)
        Me.LabelBorderTop.Name = "LabelBorderTop"
        Me.LabelBorderTop.Size = New System.Drawing.Size(239, 1)
        Me.LabelBorderTop.TabIndex = 5
        Me.LabelBorderTop.Text = "Label2"
        '
        'LabelBorderRight
        '
        Me.LabelBorderRight.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LabelBorderRight.Dock = System.Windows.Forms.DockStyle.Right
        Me.LabelBorderRight.Location = New System.Drawing.Point(239, 1)
        Me.LabelBorderRight.Name = "LabelBorderRight"
        Me.LabelBorderRight.Size = New System.Drawing.Size(1, 286)
        Me.LabelBorderRight.TabIndex = 6
        Me.LabelBorderRight.Text = "Label1"
        '
        'ImagePanel
        '
        Me.Controls.Add(Me.LabelBorderRight)
        Me.Controls.Add(Me.LabelBorderTop)
        Me.Controls.Add(Me.LabelBorderLeft)
        Me.Controls.Add(Me.LabelBorderBottom)
        Me.Controls.Add(Me.PanelAngle)
        Me.Controls.Add(Me.VScrollBar1)
        Me.Controls.Add(Me.HScrollBar1)
        Me.Name = "ImagePanel"
        Me.Size = New System.Drawing.Size(240, 288)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents HScrollBar1 As System.Windows.Forms.HScrollBar
    Friend WithEvents VScrollBar1 As System.Windows.Forms.VScrollBar
    Friend WithEvents PanelAngle As System.Windows.Forms.Panel
    Friend WithEvents LabelBorderBottom As System.Windows.Forms.Label
    Friend WithEvents LabelBorderLeft As System.Windows.Forms.Label
    Friend WithEvents LabelBorderTop As System.Windows.Forms.Label
    Friend WithEvents LabelBorderRight As System.Windows.Forms.Label
End Class
