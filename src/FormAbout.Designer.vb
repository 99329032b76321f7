<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormAbout
    Inherits System.Windows.Forms.Form

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents LabelVersion As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents LinkLabelQuateTec As System.Windows.Forms.LinkLabel
    Friend WithEvents LabelTitle As System.Windows.Forms.Label
    Friend WithEvents LabelCopyright As System.Windows.Forms.Label

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormAbout))
        Me.LabelTitle = New System.Windows.Forms.Label
        Me.LabelCopyright = New System.Windows.Forms.Label
        Me.Button1 = New System.Windows.Forms.Button
        Me.LabelVersion = New System.Windows.Forms.Label
        Me.Button2 = New System.Windows.Forms.Button
        Me.LinkLabelQuateTec = New System.Windows.Forms.LinkLabel
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.TextBoxLicenceKey = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.ButtonSetLicenceKey = New System.Windows.Forms.Button
        Me.LabelMessage = New System.Windows.Forms.Label
        Me.ButtonAcknowledgements = New System.Windows.Forms.Button
        Me.ButtonLicenceAgreement = New System.Windows.Forms.Button
        Me.ButtonContactingAuthor = New System.Windows.Forms.Button
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'LabelTitle
        '
        Me.LabelTitle.Font = New System.Drawing.Font("Tahoma", 16.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelTitle.ForeColor = System.Drawing.Color.Red
        Me.LabelTitle.Location = New System.Drawing.Point(8, 16)
        Me.LabelTitle.Name = "LabelTitle"
        Me.LabelTitle.Size = New System.Drawing.Size(280, 32)
        Me.LabelTitle.TabIndex = 0
        Me.LabelTitle.Text = "Drararen MultImage"
        Me.LabelTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LabelCopyright
        '
        Me.LabelCopyright.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelCopyright.Location = New System.Drawing.Point(8, 64)
        Me.LabelCopyright.Name = "LabelCopyright"
        Me.LabelCopyright.Size = New System.Drawing.Size(280, 16)
        Me.LabelCopyright.TabIndex = 1
        Me.LabelCopyright.Text = "Copyright © 2006-2012 QuateTec"
        Me.LabelCopyright.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Button1
        '
        Me.Button1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button1.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Button1.Location = New System.Drawing.Point(152, 288)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(136, 24)
        Me.Button1.TabIndex = 0
        Me.Button1.Text = "&OK"
        '
        'LabelVersion
        '
        Me.LabelVersion.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelVersion.Location = New System.Drawing.Point(8, 96)
        Me.LabelVersion.Name = "LabelVersion"
        Me.LabelVersion.Size = New System.Drawing.Size(280, 16)
        Me.LabelVersion.TabIndex = 3
        Me.LabelVersion.Text = "Rel. "
        Me.LabelVersion.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Button2
        '
        Me.Button2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button2.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Button2.Location = New System.Drawing.Point(296, 288)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(136, 24)
        Me.Button2.TabIndex = 1
        Me.Button2.Text = "&OK"
        Me.Button2.Visible = False
        '
        'LinkLabelQuateTec
        '
        Me.LinkLabelQuateTec.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LinkLabelQuateTec.Location = New System.Drawing.Point(304, 8)
        Me.LinkLabelQuateTec.Name = "LinkLabelQuateTec"
        Me.LinkLabelQuateTec.Size = New System.Drawing.Size(120, 16)
        Me.LinkLabelQuateTec.TabIndex = 4
        Me.LinkLabelQuateTec.TabStop = True
        Me.LinkLabelQuateTec.Text = "www.quatetec.example"
        Me.LinkLabelQuateTec.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.TextBoxLicenceKey)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.ButtonSetLicenceKey)
        Me.GroupBox1.Controls.Add(Me.LabelMessage)
        Me.GroupBox1.Location = New System.Drawing.Point(8, 128)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(424, 144)
        Me.GroupBox1.TabIndex = 2
        Me.GroupBox1.TabStop = False
        '
        'TextBoxLicenceKey
        '
        Me.TextBoxLicenceKey.Location = New System.Drawing.Point(80, 16)
        Me.TextBoxLicenceKey.Name = "TextBoxLicenceKey"
        Me.TextBoxLicenceKey.ReadOnly = True
        Me.TextBoxLicenceKey.Size = New System.Drawing.Size(144, 20)
        Me.TextBoxLicenceKey.TabIndex = 0
        Me.TextBoxLicenceKey.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(8, 16)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(72, 16)
        Me.Label3.TabIndex = 19
        Me.Label3.Text = "Licence key:"
        '
        'ButtonSetLicenceKey
        '
        Me.ButtonSetLicenceKey.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.ButtonSetLicenceKey.Location = New System.Drawing.Point(232, 16)
        Me.ButtonSetLicenceKey.Name = "ButtonSetLicenceKey"
        Me.ButtonSetLicenceKey.Size = New System.Drawing.Size(184, 24)
        Me.ButtonSetLicenceKey.TabIndex = 1
        Me.ButtonSetLicenceKey.Text = "&Set Licence Key..."
        Me.ButtonSetLicenceKey.Visible = False
        '
        'LabelMessage
        '
        Me.LabelMessage.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelMessage.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelMessage.Location = New System.Drawing.Point(8, 48)
        Me.LabelMessage.Name = "LabelMessage"
        Me.LabelMessage.Size = New System.Drawing.Size(408, 88)
        Me.LabelMessage.TabIndex = 18
        Me.LabelMessage.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ButtonAcknowledgements
        '
        Me.ButtonAcknowledgements.Location = New System.Drawing.Point(296, 96)
        Me.ButtonAcknowledgements.Name = "ButtonAcknowledgements"
        Me.ButtonAcknowledgements.Size = New System.Drawing.Size(136, 24)
        Me.ButtonAcknowledgements.TabIndex = 7
        Me.ButtonAcknowledgements.Text = "&Acknowledgements"
        '
        'ButtonLicenceAgreement
        '
        Me.ButtonLicenceAgreement.Location = New System.Drawing.Point(296, 64)
        Me.ButtonLicenceAgreement.Name = "ButtonLicenceAgreement"
        Me.ButtonLicenceAgreement.Size = New System.Drawing.Size(136, 24)
        Me.ButtonLicenceAgreement.TabIndex = 6
        Me.ButtonLicenceAgreement.Text = "&Licence Agreement"
        '
        'ButtonContactingAuthor
        '
        Me.ButtonContactingAuthor.Location = New System.Drawing.Point(296, 32)
        Me.ButtonContactingAuthor.Name = "ButtonContactingAuthor"
        Me.ButtonContactingAuthor.Size = New System.Drawing.Size(136, 24)
        Me.ButtonContactingAuthor.TabIndex = 5
        Me.ButtonContactingAuthor.Text = "&Contacting the Author"
        '
        'FormAbout
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(442, 319)
        Me.Controls.Add(Me.ButtonContactingAuthor)
        Me.Controls.Add(Me.ButtonLicenceAgreement)
        Me.Controls.Add(Me.ButtonAcknowledgements)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.LinkLabelQuateTec)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.LabelVersion)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.LabelCopyright)
        Me.Controls.Add(Me.LabelTitle)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormAbout"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "About - Drararen MultImage"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents TextBoxLicenceKey As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents LabelMessage As System.Windows.Forms.Label
    Friend WithEvents ButtonSetLicenceKey As System.Windows.Forms.Button
    Friend WithEvents ButtonAcknowledgements As System.Windows.Forms.Button
    Friend WithEvents ButtonContactingAuthor As System.Windows.Forms.Button
    Friend WithEvents ButtonLicenceAgreement As System.Windows.Forms.Button
End Class
