''' <summary>
''' An About dialog that shows the release, the licence key and a message describing the evaluation,
''' expiry or licensed state, and lets the user enter a key or open the ordering page. OnLoad
''' decides which of Button1 and Button2 acts as OK and which as Buy, choosing at random in
''' evaluation mode, and then calls RefreshControls. RefreshControls redraws the message, key text
''' and button roles from Protection's current state, and the key-entry handler calls it again once
''' a key is accepted. The okButton and buyButton fields are the shared state both click handlers
''' compare against to decide whether a click opens the ordering page. AcceptCancel decides whether
''' Escape presses the OK button.
''' </summary>
Public Class FormAbout
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Read by OnLoad and by every RefreshControls call, so a change takes effect at the next
    ''' refresh. When True, Escape triggers whichever button is currently okButton; when False, the
    ''' form has no cancel button.
    ''' </summary>
    Public AcceptCancel As Boolean = True

    ''' <summary>
    ''' okButton and buyButton always refer to Button1 and Button2 in one order or the other.
    ''' keyButton refers to ButtonSetLicenceKey. All three stay Nothing until OnLoad assigns them,
    ''' so RefreshControls must not run earlier.
    ''' </summary>
    Private okButton As Button, buyButton As Button, keyButton As Button

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Protected Overrides Sub OnLoad(ByVal e As EventArgs)
        ' The base call raises the Load event, so FormAbout_Load runs before the setup below.
        MyBase.OnLoad(e)
        Try
            ' Set text of links
            LinkLabelQuateTec.Text = Obfuscation.Deobfuscate("z{c,kznmeyc`qict0}qu")

            ' Set text of labels
            LabelTitle.Text = Obfuscation.Deobfuscate("")
            LabelCopyright.Text = Obfuscation.Deobfuscate("")

            ' Set the button to manage the licence key
            keyButton = Me.ButtonSetLicenceKey

            ' Set other controls text
            LabelVersion.Text = "Rel. " & Application.ProductVersion

            ' In evaluation mode OK and Buy swap places at random, so the OK button has no fixed
            ' position. Rnd returns a value in [0, 1), so each order is chosen about half the
            ' time, and Randomize reseeds from the timer so the order changes between openings.
            If Protection.EvaluationMode Then
                keyButton.Visible = True
                Button2.Visible = True
                Randomize()
                If Rnd() > 0.5 Then
                    okButton = Button1
                    buyButton = Button2
                Else
                    okButton = Button2
                    buyButton = Button1
                End If
            Else
                ' With a full licence Button1 is always OK and Button2, the Buy button, is hidden.
                okButton = Button1
                buyButton = Button2
                buyButton.Visible = False
                keyButton.Visible = True
            End If
            ' DialogResult None keeps the dialog open when the key button is clicked, so the
            ' key-entry loop runs while this form stays visible.
            keyButton.DialogResult = DialogResult.None
            keyButton.Text = "&Insert key..."

            ' Needs okButton, buyButton and keyButton assigned above. Here it leaves the roles as
            ' chosen, because Button2's visibility already matches the evaluation mode.
            RefreshControls()

            If AcceptCancel Then
                Me.CancelButton = okButton
            Else
                Me.CancelButton = Nothing
            End If
        Catch ex As Exception
            ' Any setup failure is reported here, and the form still opens with whatever had been
            ' set before the exception.
            MessageBox.Show(ex.Message, Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub Button1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button1.Click
        Try
            ' When Button1 is the OK button nothing happens here; its DialogResult of Cancel
            ' closes the dialog instead.
            If Button1 Is buyButton Then
                Buy()
                Return
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Failures to launch are shown here and not rethrown, so the calling click handler's catch
    ''' never sees them.
    ''' </summary>
    Private Sub Buy()
        Try
            ' Open a browser page with the product ordering page of the author site.
            System.Diagnostics.Process.Start(Obfuscation.Deobfuscate("stnf0ka_oonjws)lg5ng0onrqimgdu]gx4quy5)8rznf"))
        Catch ex As Exception
            MessageBox.Show(ex.Message, Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub Button2_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button2.Click
        Try
            ' Mirrors Button1_Click, so whichever button currently plays Buy opens the ordering
            ' page.
            If Button2 Is buyButton Then
                Buy()
                Return
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub LinkLabelQuateTec_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabelQuateTec.LinkClicked
        Try
            ' Open a browser page with the author site.
            System.Diagnostics.Process.Start(Obfuscation.Deobfuscate("stnf0~_bpo)lg5ng0onrqimgdu]gx4quy5)8rznf"))
        Catch ex As Exception
            MessageBox.Show(ex.Message, Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Reopens the same FormKeyInput instance until Protection.SetKey accepts a key or the user
    ''' cancels. Cancelling returns without calling RefreshControls, so the display keeps its
    ''' previous state.
    ''' </summary>
    Private Sub ButtonSetLicenceKey_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonSetLicenceKey.Click
        Try
            ' Request the licence key
            Dim form As FormKeyInput = New FormKeyInput()
            Dim validKey As Boolean = False
            While Not validKey
                Dim outcome As DialogResult = form.ShowDialog()
                If outcome = DialogResult.Cancel Then Return
                Try
                    ' The key is upper-cased before it is set. Any exception counts as a
                    ' rejection: FormatException and ArgumentException are shown as warnings,
                    ' other exceptions as errors, and the loop asks again.
                    Protection.SetKey(form.Key.ToUpper)
                    validKey = True
                Catch ex As FormatException
                    ' Request again the licence key
                    MessageBox.Show(ex.Message, Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Catch ex As ArgumentException
                    ' Request again the licence key
                    MessageBox.Show(ex.Message, Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Catch ex As Exception
                    ' Request again the licence key
                    MessageBox.Show(ex.Message, Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Try
            End While
            ' An accepted key may already be expired; the user is warned but the key stays set.
            ' And does not short-circuit, so GetKey.ExpiryVisible is evaluated even when IsExpired
            ' is False.
            If Protection.IsExpired And Protection.GetKey.ExpiryVisible Then
                ' Warn for expired key validity
                MessageBox.Show("Licence key validity expired.", Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
            RefreshControls()
        Catch ex As Exception
            MessageBox.Show(ex.Message, Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Picks one of six message states. With no key it shows either the evaluation days left or an
    ''' expiry notice. With an expired key it shows the expiry date, the evaluation limitations or a
    ''' plain confirmation. With a valid key it shows an expiry date and/or limitations, or a
    ''' confirmation. It then sets the key button text and the roles of the OK and Buy buttons.
    ''' </summary>
    Private Sub RefreshControls()
        If Protection.GetKey Is Nothing Then
            TextBoxLicenceKey.Text = "licence key not set"
            LabelMessage.TextAlign = ContentAlignment.MiddleCenter
            If Not Protection.IsExpired Then
                ' Singular only for exactly one day: 1 gives "1 day remaining", while 5 or 0 give
                ' "days".
                If Protection.GetRemainingDays <> 1 Then
                    LabelMessage.Text = Protection.GetRemainingDays & " days remaining of the 30-days evaluation period."
                Else
                    LabelMessage.Text = Protection.GetRemainingDays & " day remaining of the 30-days evaluation period."
                End If
                LabelMessage.Text &= vbLf & vbLf & "The following limitations are applied:"
                LabelMessage.Text &= vbLf & "    - this window at the program start;"
                LabelMessage.Text &= vbLf & "    - delete function disabled;"
                LabelMessage.Text &= vbLf & "    - program disabled after 30 days from first installation."
                ' Each state builds a new Font from the current one, adding Bold with Or or
                ' removing it with And Not. Changing state therefore switches the bold on or off.
                LabelMessage.Font = New Font(LabelMessage.Font, LabelMessage.Font.Style Or FontStyle.Bold)
                LabelMessage.BackColor = Color.Yellow
                LabelMessage.TextAlign = ContentAlignment.MiddleLeft
            Else
                LabelMessage.Text = "30-days evaluation period expired."
                LabelMessage.Text &= vbLf & vbLf & "If you want to continue using the product you have to purchase it and set the licence key."
                LabelMessage.Font = New Font(LabelMessage.Font, LabelMessage.Font.Style Or FontStyle.Bold)
                LabelMessage.BackColor = Color.OrangeRed
            End If
        Else
            TextBoxLicenceKey.Text = LicenceKey.HyphenizeKey(Protection.GetKey.GetKeyString)
            LabelMessage.TextAlign = ContentAlignment.MiddleCenter
            If Protection.IsExpired Then
                ' ExpiryVisible is tested first, so an expired evaluation key with a visible
                ' expiry shows the expiry message rather than the limitations.
                If Protection.GetKey.ExpiryVisible Then
                    LabelMessage.Text = "Licence key validity expired on " & Protection.GetExpiryDate.ToShortDateString & "."
                    LabelMessage.Text &= vbLf & vbLf & "If you want to continue using the product you have to purchase it and change the licence key."
                    LabelMessage.BackColor = Color.OrangeRed
                    LabelMessage.Font = New Font(LabelMessage.Font, LabelMessage.Font.Style Or FontStyle.Bold)
                ElseIf Protection.GetKey.EvaluationMode Then
                    LabelMessage.Text = "The following limitations are applied:"
                    LabelMessage.Text &= vbLf & "    - this window at the program start;"
                    ' The "disabled after expiration" line appears only when the expiry is visible
                    ' and there is a finite expiry date or a positive Days. For example,
                    ' ExpiryVisible True, expiry DateTime.MaxValue and Days 0 lists only "delete
                    ' function disabled."
                    If Protection.GetKey.ExpiryVisible And (Protection.GetExpiryDate < DateTime.MaxValue Or Protection.GetKey.Days > 0) Then
                        LabelMessage.Text &= vbLf & "    - delete function disabled;"
                        LabelMessage.Text &= vbLf & "    - program disabled after key validity expiration."
                    Else
                        LabelMessage.Text &= vbLf & "    - delete function disabled."
                    End If
                    LabelMessage.Font = New Font(LabelMessage.Font, LabelMessage.Font.Style Or FontStyle.Bold)
                    LabelMessage.BackColor = Color.Yellow
                    LabelMessage.TextAlign = ContentAlignment.MiddleLeft
                Else
                    LabelMessage.Text = "Licence key correctly set."
                    LabelMessage.BackColor = SystemColors.Control
                    LabelMessage.Font = New Font(LabelMessage.Font, LabelMessage.Font.Style And Not FontStyle.Bold)
                End If
            Else
                ' For a valid key the text starts empty and is built up. An expiry sentence is
                ' added when the expiry is visible and finite. Limitations follow, separated by a
                ' blank line only if that sentence is already present.
                LabelMessage.Text = ""
                LabelMessage.TextAlign = ContentAlignment.MiddleCenter
                If Protection.GetKey.ExpiryVisible And Protection.GetExpiryDate < DateTime.MaxValue Then
                    LabelMessage.Text &= "The key validity will expire on " & Protection.GetExpiryDate.ToShortDateString & "."
                    LabelMessage.Font = New Font(LabelMessage.Font, LabelMessage.Font.Style And Not FontStyle.Bold)
                    LabelMessage.BackColor = SystemColors.Control
                End If
                If Protection.GetKey.EvaluationMode Then
                    If LabelMessage.Text.Length > 0 Then LabelMessage.Text &= vbLf & vbLf
                    LabelMessage.Text &= "The following limitations are applied:"
                    LabelMessage.Text &= vbLf & "    - this window at the program start;"
                    If Protection.GetKey.ExpiryVisible And (Protection.GetExpiryDate < DateTime.MaxValue Or Protection.GetKey.Days > 0) Then
                        LabelMessage.Text &= vbLf & "    - delete function disabled;"
                        LabelMessage.Text &= vbLf & "    - program disabled after key validity expiration."
                    Else
                        LabelMessage.Text &= vbLf & "    - delete function disabled."
                    End If
                    LabelMessage.Font = New Font(LabelMessage.Font, LabelMessage.Font.Style Or FontStyle.Bold)
                    LabelMessage.BackColor = Color.Yellow
                    LabelMessage.TextAlign = ContentAlignment.MiddleLeft
                End If
                ' Nothing was added, for example for a non-evaluation key with no visible expiry,
                ' so the confirmation is shown.
                If LabelMessage.Text.Length <= 0 Then
                    LabelMessage.Text = "Licence key correctly set."
                    LabelMessage.BackColor = SystemColors.Control
                    LabelMessage.Font = New Font(LabelMessage.Font, LabelMessage.Font.Style And Not FontStyle.Bold)
                    LabelMessage.TextAlign = ContentAlignment.MiddleCenter
                End If
            End If
        End If
        keyButton.Visible = True
        If Protection.GetKey Is Nothing Then
            keyButton.Text = "&Set Licence Key..."
        Else
            keyButton.Text = "&Change Licence Key..."
        End If
        ' Roles are re-decided only when Button2's visibility no longer matches the evaluation
        ' mode, so repeated refreshes do not reshuffle the buttons. For example, entering a full
        ' key during evaluation finds Button2 visible with EvaluationMode False, so Button2 is
        ' hidden and Button1 becomes OK.
        If Not Button2.Visible Then
            If Protection.EvaluationMode Then
                Button2.Visible = True
                Randomize()
                If Rnd() > 0.5 Then
                    okButton = Button1
                    buyButton = Button2
                Else
                    okButton = Button2
                    buyButton = Button1
                End If
            End If
        Else
            If Not Protection.EvaluationMode Then
                Button2.Visible = False
                okButton = Button1
                buyButton = Button2
            End If
        End If
        ' OK closes the dialog through its Cancel result. Buy keeps None so the ordering page
        ' opens without closing the dialog.
        okButton.DialogResult = DialogResult.Cancel
        okButton.Text = "&OK"
        buyButton.DialogResult = DialogResult.None
        buyButton.Text = "&Buy..."
        If AcceptCancel Then
            Me.CancelButton = okButton
        Else
            Me.CancelButton = Nothing
        End If
    End Sub

    Private Sub ButtonAcknowledgements_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonAcknowledgements.Click
        Try
            ' Help errors are reported through UI.ShowException rather than a message box.
            Help.ShowHelp(Me, Help.HelpTopic.Acknowledgements)
        Catch ex As Exception
            UI.ShowException(Me, ex)
        End Try
    End Sub

    Private Sub FormAbout_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    Private Sub ButtonContactingAuthor_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonContactingAuthor.Click
        Try
            Help.ShowHelp(Me, Help.HelpTopic.ContactingAuthor)
        Catch ex As Exception
            UI.ShowException(Me, ex)
        End Try
    End Sub

    Private Sub ButtonLicenceAgreement_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonLicenceAgreement.Click
        Try
            Help.ShowHelp(Me, Help.HelpTopic.LicenceAgreement)
        Catch ex As Exception
            UI.ShowException(Me, ex)
        End Try
    End Sub

    Protected Overrides Sub OnKeyDown(ByVal e As KeyEventArgs)
        Try
            ' Skips keys that earlier processing already handled; F1 is marked handled once help
            ' opens.
            If e.Handled Then Return
            If e.KeyCode = Keys.F1 Then
                Help.ShowHelp(Me, Help.HelpTopic.Overview)
                e.Handled = True
            End If
        Catch ex As Exception
            UI.ShowException(Me, ex)
        End Try
        ' Placed outside the Try, so base key handling runs even when showing help fails.
        MyBase.OnKeyDown(e)
    End Sub
End Class
