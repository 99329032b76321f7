' Collects a licence key typed into four text boxes, each checked for at least four characters.
' Reaching four characters in a box moves focus to the next box, and Backspace in an empty box
' moves focus back, so the four boxes act like one field. The OK button checks the lengths and
' joins the boxes into the public Key field. The Paste button splits clipboard text across the
' boxes.
Partial Public Class FormKeyInput

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Holds the four boxes' text joined with no separators, set by the OK click handler; callers
    ''' read it after the dialog closes.
    ''' </summary>
    Public Key As String

    Private Sub TextBoxLicenceKey1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxLicenceKey1.TextChanged
        ' Testing with >= rather than = still advances when a paste puts four or more characters
        ' in at once.
        If Me.TextBoxLicenceKey1.Text.Length >= 4 Then
            Me.TextBoxLicenceKey2.Focus()
        End If
    End Sub

    Private Sub TextBoxLicenceKey2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxLicenceKey2.TextChanged
        If Me.TextBoxLicenceKey2.Text.Length >= 4 Then
            Me.TextBoxLicenceKey3.Focus()
        End If
    End Sub

    Private Sub TextBoxLicenceKey3_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxLicenceKey3.TextChanged
        If Me.TextBoxLicenceKey3.Text.Length >= 4 Then
            Me.TextBoxLicenceKey4.Focus()
        End If
    End Sub

    Private Sub TextBoxLicenceKey2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBoxLicenceKey2.KeyDown
        ' Acts only when the box is already empty: the key is marked handled and focus returns to
        ' the previous box.
        If e.KeyCode = System.Windows.Forms.Keys.Back And Me.TextBoxLicenceKey2.Text.Length <= 0 Then
            e.Handled = True
            Me.TextBoxLicenceKey1.Focus()
        End If
    End Sub

    Private Sub TextBoxPersonalKey3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBoxLicenceKey3.KeyDown
        If e.KeyCode = System.Windows.Forms.Keys.Back And Me.TextBoxLicenceKey3.Text.Length <= 0 Then
            e.Handled = True
            Me.TextBoxLicenceKey2.Focus()
        End If
    End Sub

    Private Sub TextBoxPersonalKey4_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBoxLicenceKey4.KeyDown
        If e.KeyCode = System.Windows.Forms.Keys.Back And Me.TextBoxLicenceKey4.Text.Length <= 0 Then
            e.Handled = True
            Me.TextBoxLicenceKey3.Focus()
        End If
    End Sub

    Private Sub ButtonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOK.Click
        If Me.TextBoxLicenceKey1.Text.Length < 4 Or _
           Me.TextBoxLicenceKey2.Text.Length < 4 Or _
           Me.TextBoxLicenceKey3.Text.Length < 4 Or _
           Me.TextBoxLicenceKey4.Text.Length < 4 Then
            MessageBox.Show("Insufficient licence key length.", Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            ' Resetting DialogResult to None keeps the form open on this click.
            Me.DialogResult = System.Windows.Forms.DialogResult.None
        End If
        ' For boxes ABCD, EFGH, IJKL and MNOP, Key becomes ABCDEFGHIJKLMNOP.
        Me.Key = Me.TextBoxLicenceKey1.Text & Me.TextBoxLicenceKey2.Text & Me.TextBoxLicenceKey3.Text & Me.TextBoxLicenceKey4.Text
    End Sub

    Private Sub ButtonPaste_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonPaste.Click
        Try
            ' If the clipboard holds no text, the resulting exception is caught by the empty Catch
            ' and the boxes keep their contents.
            Dim Clipboard_Data As String = CStr(System.Windows.Forms.Clipboard.GetDataObject().GetData(GetType(System.String)))
            ' Dashes are removed first, so AAAA-BBBB-CCCC-DDDD splits the same way as
            ' AAAABBBBCCCCDDDD.
            Clipboard_Data = Clipboard_Data.Replace("-", "")
            ' Mid is 1-based and returns a shorter or empty string past the end, so short
            ' clipboard text leaves the later boxes partly filled or empty.
            Me.TextBoxLicenceKey1.Text = Mid(Clipboard_Data, 1, 4)
            Me.TextBoxLicenceKey2.Text = Mid(Clipboard_Data, 5, 4)
            Me.TextBoxLicenceKey3.Text = Mid(Clipboard_Data, 9, 4)
            Me.TextBoxLicenceKey4.Text = Mid(Clipboard_Data, 13, 4)
        Catch ex As Exception
        End Try
    End Sub

End Class
