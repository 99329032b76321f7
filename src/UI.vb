''' <summary>
''' Message boxes titled with the product name, and the cursor that the program's windows show.
''' </summary>
Public Class UI

    Public Enum CursorStyle
        Wait = 0
        Hand = 1
    End Enum

    ''' <summary>
    ''' Open requests per style, indexed by CursorStyle.
    ''' </summary>
    Private Shared cursorRequests(1) As Integer

    Public Shared Sub ShowException(ByVal owner As IWin32Window, ByVal exception As Exception)
        MessageBox.Show(owner, exception.Message, Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Sub

    Public Shared Sub ShowWarning(ByVal owner As IWin32Window, ByVal text As String)
        MessageBox.Show(owner, text, Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
    End Sub

    Public Shared Sub ShowInfo(ByVal owner As IWin32Window, ByVal text As String)
        MessageBox.Show(owner, text, Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

    ''' <summary>
    ''' Each request must be paired with a ReleaseCursorStyle of the same style.
    ''' </summary>
    Public Shared Sub RequestCursorStyle(ByVal style As CursorStyle)
        cursorRequests(style) += 1
        ApplyCursorStyle()
    End Sub

    ''' <summary>
    ''' A release without an open request of that style changes nothing.
    ''' </summary>
    Public Shared Sub ReleaseCursorStyle(ByVal style As CursorStyle)
        If cursorRequests(style) <= 0 Then Exit Sub
        cursorRequests(style) -= 1
        ApplyCursorStyle()
    End Sub

    ''' <summary>
    ''' Wait wins over Hand; with no open request the windows get their normal cursor back.
    ''' </summary>
    Private Shared Sub ApplyCursorStyle()
        Dim shown As Cursor = Cursors.Default
        If cursorRequests(CursorStyle.Wait) > 0 Then
            shown = Cursors.WaitCursor
        ElseIf cursorRequests(CursorStyle.Hand) > 0 Then
            shown = Cursors.Hand
        End If
        For Each frm As Form In Application.OpenForms
            frm.Cursor = shown
        Next
        Cursor.Current = shown
    End Sub

End Class
