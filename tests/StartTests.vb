''' <summary>
''' The start, the evaluation state and the licence key dialogs.
''' </summary>
Public Class StartTests

    <Fact>
    Public Sub StartShowsTheEvaluationAboutBoxThenTheMainWindow()
        If Isolated.Forward(Me) Then Return
        Dim message As String = Nothing, buttons As String = Nothing, mainTitle As String = Nothing
        ' Dialogs.Answer runs Main, answers every box it shows with the callback, and returns one
        ' string for each box shown.
        Dim shown As List(Of String) = Dialogs.Answer(AddressOf Global.MultImage.Main.Main,
            Sub(box)
                Dim about As FormAbout = TryCast(box, FormAbout)
                If about IsNot Nothing Then
                    message = about.LabelMessage.Text
                    buttons = about.Button1.Text & " " & about.Button2.Text
                    ' Cancelling the evaluation about box lets the start go on to the main window.
                    box.DialogResult = DialogResult.Cancel
                Else
                    mainTitle = box.Text
                    ' Closing the main window lets Main return.
                    box.Close()
                End If
            End Sub)
        ' Exactly two boxes appear: the about box first, then the main window.
        Assert.Equal(2, shown.Count)
        Assert.InRange(Protection.GetRemainingDays(), 1, 30)
        ' The message begins with the same day count that Protection reports.
        Assert.StartsWith(Protection.GetRemainingDays() & " days remaining of the 30-days evaluation period.", message)
        Assert.Contains("delete function disabled", message)
        ' Either button order is accepted.
        Assert.Contains(buttons, {"&OK &Buy...", "&Buy... &OK"})
        Assert.Equal(Application.ProductName, mainTitle)
    End Sub

    <Fact>
    Public Sub AboutBoxRefusesWrongLicenceKeysAndAsksAgain()
        If Isolated.Forward(Me) Then Return
        Dim main As TestMain = ShowMain()
        ' a bad check sum, then a character outside the key alphabet
        Dim keys As New Queue(Of String)({"AAAAAAAAAAAAAAAA", "AAAAAAAAAAAAAAA1"})
        Dim keyText As String = Nothing
        ' The About menu item shows the about box, which is the first entry of the list and is
        ' left out by the Skip(1) below.
        Dim shown As List(Of String) = Dialogs.Answer(Sub() main.MenuItemAbout.PerformClick(),
            Sub(box)
                Dim about As FormAbout = TryCast(box, FormAbout)
                Dim input As FormKeyInput = TryCast(box, FormKeyInput)
                If about IsNot Nothing Then
                    ' Setting a key from the about box opens the four-part key input dialog.
                    about.ButtonSetLicenceKey.PerformClick()
                    keyText = about.TextBoxLicenceKey.Text
                    about.DialogResult = DialogResult.Cancel
                ElseIf input IsNot Nothing AndAlso keys.Count > 0 Then
                    Dim key As String = keys.Dequeue()
                    input.TextBoxLicenceKey1.Text = key.Substring(0, 4)
                    input.TextBoxLicenceKey2.Text = key.Substring(4, 4)
                    input.TextBoxLicenceKey3.Text = key.Substring(8, 4)
                    input.TextBoxLicenceKey4.Text = key.Substring(12, 4)
                    input.ButtonOK.PerformClick()
                ElseIf input IsNot Nothing Then
                    ' Once the queued keys are used up, the input dialog is cancelled.
                    input.ButtonCancel.PerformClick()
                Else
                    ' Any other box is the invalid-key message, which OK dismisses.
                    box.DialogResult = DialogResult.OK
                End If
            End Sub)
        ' Each refused key shows the message and then opens the input dialog again, until it is
        ' cancelled.
        Assert.Equal({"Licence Key", "Invalid licence key.", "Licence Key", "Invalid licence key.", "Licence Key"}, shown.Skip(1))
        ' After the cancel, no key is stored and the about box reports that state.
        Assert.Equal("licence key not set", keyText)
        Assert.Null(Protection.GetKey())
        ' a key of the wrong length is refused the same way
        Assert.Equal("Invalid licence key.", Assert.Throws(Of ArgumentException)(Sub() Protection.SetKey("ABCD-EFGH")).Message)
    End Sub

    <Fact>
    Public Sub KeyDialogPastesAKeyInFourPartsAndWarnsWhenItIsShort()
        If Isolated.Forward(Me) Then Return
        Dim input As New FormKeyInput()
        input.Show()
        ' The last part has three characters, so the whole key is one character short of sixteen.
        Clipboard.SetText("ABCD-EFGH-JKLM-NPQ")
        input.ButtonPaste.PerformClick()
        Assert.Equal({"ABCD", "EFGH", "JKLM", "NPQ"}, {input.TextBoxLicenceKey1.Text, input.TextBoxLicenceKey2.Text, input.TextBoxLicenceKey3.Text, input.TextBoxLicenceKey4.Text})
        ' each full box passed the focus on; Backspace in an empty box goes back
        Assert.Same(input.TextBoxLicenceKey4, input.ActiveControl)
        input.TextBoxLicenceKey4.Text = ""
        ' Raise calls the protected OnKeyDown of the emptied fourth box with Backspace.
        Raise(input.TextBoxLicenceKey4, "OnKeyDown", New KeyEventArgs(Keys.Back))
        Assert.Same(input.TextBoxLicenceKey3, input.ActiveControl)
        input.TextBoxLicenceKey4.Text = "NPQ"
        ' A short key shows exactly one message box when OK is pressed.
        Assert.Equal({"Insufficient licence key length."}, Dialogs.Answer(Sub() input.ButtonOK.PerformClick()))
        ' The result stays None, so the dialog stays open for another attempt.
        Assert.Equal(DialogResult.None, input.DialogResult)
    End Sub

End Class
