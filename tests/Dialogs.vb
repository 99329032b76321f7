Imports System.Reflection

''' <summary>
''' Answers the modal boxes that open while a test step runs, so that none is left open.
''' </summary>
Public Module Dialogs

    ''' <summary>
    ''' Runs the step; each modal form that opens meanwhile is handed to respond (by default it is
    ''' closed with OK) once it has loaded, and its text is collected: a message box's message,
    ''' else the form's title. The answer is posted, so a box that it opens is answered as well.
    ''' </summary>
    Public Function Answer(ByVal stepToRun As Action, Optional ByVal respond As Action(Of Form) = Nothing) As List(Of String)
        Dim texts As New List(Of String)
        Dim waiting As New HashSet(Of Form), handled As New HashSet(Of Form)
        Dim timer As New Timer()
        timer.Interval = 100
        AddHandler timer.Tick,
            Sub()
                ' a box that was closed and opens again is answered again
                waiting.RemoveWhere(Function(box) Not box.Visible)
                handled.RemoveWhere(Function(box) Not box.Visible)
                For Each box As Form In Application.OpenForms.Cast(Of Form)().ToArray()
                    If box.Modal AndAlso box.Visible AndAlso Not handled.Contains(box) AndAlso Not waiting.Add(box) Then
                        waiting.Remove(box)
                        handled.Add(box)
                        texts.Add(TextOf(box))
                        Dim answered As Form = box
                        box.BeginInvoke(Sub() If respond Is Nothing Then answered.DialogResult = DialogResult.OK Else respond(answered))
                    End If
                Next
            End Sub
        timer.Start()
        Try
            stepToRun()
        Finally
            timer.Dispose()
        End Try
        Return texts
    End Function

    Public Function TextOf(ByVal box As Form) As String
        Dim message As FieldInfo = box.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
        If message Is Nothing Then Return box.Text
        Return CStr(message.GetValue(box))
    End Function

End Module
