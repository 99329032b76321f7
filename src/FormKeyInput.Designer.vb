Partial Public Class FormKeyInput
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
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents ButtonOK As System.Windows.Forms.Button
    Friend WithEvents ButtonCancel As System.Windows.Forms.Button
    Friend WithEvents ButtonPaste As System.Windows.Forms.Button
    Friend WithEvents TextBoxLicenceKey1 As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxLicenceKey2 As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxLicenceKey3 As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxLicenceKey4 As System.Windows.Forms.TextBox
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(FormKeyInput))
        Me.Label1 = New System.Windows.Forms.Label
        Me.TextBoxLicenceKey1 = New System.Windows.Forms.TextBox
        Me.TextBoxLicenceKey2 = New System.Windows.Forms.TextBox
        Me.TextBoxLicenceKey3 = New System.Windows.Forms.TextBox
        Me.TextBoxLicenceKey4 = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.ButtonOK = New System.Windows.Forms.Button
        Me.ButtonCancel = New System.Windows.Forms.Button
        Me.ButtonPaste = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(152, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Insert your licence key:"
        '
        'TextBoxLicenceKey1
        '
        Me.TextBoxLicenceKey1.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.TextBoxLicenceKey1.Location = New System.Drawing.Point(8, 32)
        Me.TextBoxLicenceKey1.MaxLength = 4
        Me.TextBoxLicenceKey1.Name = "TextBoxLicenceKey1"
        Me.TextBoxLicenceKey1.Size = New System.Drawing.Size(48, 20)
        Me.TextBoxLicenceKey1.TabIndex = 0
        Me.TextBoxLicenceKey1.Text = ""
        '
        'TextBoxLicenceKey2
        '
        Me.TextBoxLicenceKey2.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.TextBoxLicenceKey2.Location = New System.Drawing.Point(72, 32)
        Me.TextBoxLicenceKey2.MaxLength = 4
        Me.TextBoxLicenceKey2.Name = "TextBoxLicenceKey2"
        Me.TextBoxLicenceKey2.Size = New System.Drawing.Size(48, 20)
        Me.TextBoxLicenceKey2.TabIndex = 1
        Me.TextBoxLicenceKey2.Text = ""
        '
        'TextBoxLicenceKey3
        '
        Me.TextBoxLicenceKey3.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.TextBoxLicenceKey3.Location = New System.Drawing.Point(136, 32)
        Me.TextBoxLicenceKey3.MaxLength = 4
        Me.TextBoxLicenceKey3.Name = "TextBoxLicenceKey3"
        Me.TextBoxLicenceKey3.Size = New System.Drawing.Size(48, 20)
        Me.TextBoxLicenceKey3.TabIndex = 2
        Me.TextBoxLicenceKey3.Text = ""
        '
        'TextBoxLicenceKey4
        '
        Me.TextBoxLicenceKey4.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.TextBoxLicenceKey4.Location = New System.Drawing.Point(200, 32)
        Me.TextBoxLicenceKey4.MaxLength = 4
        Me.TextBoxLicenceKey4.Name = "TextBoxLicenceKey4"
        Me.TextBoxLicenceKey4.Size = New System.Drawing.Size(48, 20)
        Me.TextBoxLicenceKey4.TabIndex = 3
        Me.TextBoxLicenceKey4.Text = ""
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(56, 32)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(16, 16)
        Me.Label2.TabIndex = 5
        Me.Label2.Text = "-"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(120, 32)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(16, 16)
        Me.Label3.TabIndex = 6
        Me.Label3.Text = "-"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(184, 32)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(16, 16)
        Me.Label4.TabIndex = 7
        Me.Label4.Text = "-"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ButtonOK
        '
        Me.ButtonOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.ButtonOK.Location = New System.Drawing.Point(96, 64)
        Me.ButtonOK.Name = "ButtonOK"
        Me.ButtonOK.Size = New System.Drawing.Size(72, 24)
        Me.ButtonOK.TabIndex = 6
        Me.ButtonOK.Text = "&OK"
        '
        'ButtonCancel
        '
        Me.ButtonCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.ButtonCancel.Location = New System.Drawing.Point(176, 64)
        Me.ButtonCancel.Name = "ButtonCancel"
        Me.ButtonCancel.Size = New System.Drawing.Size(72, 24)
        Me.ButtonCancel.TabIndex = 7
        Me.ButtonCancel.Text = "&Cancel"
        '
        'ButtonPaste
        '
        Me.ButtonPaste.Location = New System.Drawing.Point(8, 64)
        Me.ButtonPaste.Name = "ButtonPaste"
        Me.ButtonPaste.Size = New System.Drawing.Size(72, 24)
        Me.ButtonPaste.TabIndex = 8
        Me.ButtonPaste.Text = "&Paste"
        '
        'FormKeyInput
        '
        Me.AcceptButton = Me.ButtonOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.ButtonCancel
        Me.ClientSize = New System.Drawing.Size(256, 93)
        Me.Controls.Add(Me.ButtonPaste)
        Me.Controls.Add(Me.ButtonCancel)
        Me.Controls.Add(Me.ButtonOK)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.TextBoxLicenceKey4)
        Me.Controls.Add(Me.TextBoxLicenceKey3)
        Me.Controls.Add(Me.TextBoxLicenceKey2)
        Me.Controls.Add(Me.TextBoxLicenceKey1)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormKeyInput"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Licence Key"
        Me.ResumeLayout(False)

    End Sub

End Class
