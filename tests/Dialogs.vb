Imports System.Reflection

''' <summary>
''' Answers the modal boxes that open while a test step runs, so that none is left open.
''' </summary>
Public Module Dialogs

    ''' <summary>
    ''' Runs the step; each modal form that opens meanwhile is handed to respond (by default it is
    ''' closed with OK) and its text is collected: a message box's message, else the form's title.
    ''' </summary>
    Public Function Answer(ByVal stepToRun As Action, Optional ByVal respond As Action(Of Form) = Nothing) As List(Of String)
        Dim texts As New List(Of String)
        Dim handled As New HashSet(Of Form)
        Dim timer As New Timer()
        timer.Interval = 100
        AddHandler timer.Tick,
            Sub()
                For Each box As Form In Application.OpenForms.Cast(Of Form)().ToArray()
                    If box.Modal AndAlso box.Visible AndAlso handled.Add(box) Then
                        texts.Add(TextOf(box))
                        If respond Is Nothing Then
                            box.DialogResult = DialogResult.OK
                        Else
                            respond(box)
                        End If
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
