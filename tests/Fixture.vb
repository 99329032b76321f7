Imports System.Drawing.Imaging
Imports System.Reflection

''' <summary>
''' The main window as a test drives it: dropped files and pressed keys go through the window's
''' own handlers.
''' </summary>
Public Class TestMain
    Inherits FormMain

    Public Sub Drop(ByVal ParamArray paths As String())
        OnDragDrop(New DragEventArgs(New DataObject(DataFormats.FileDrop, paths), 0, 0, 0, DragDropEffects.Copy, DragDropEffects.Copy))
        Settle()
    End Sub

    Public Sub Press(ByVal key As Keys)
        OnKeyDown(New KeyEventArgs(key))
        Settle()
    End Sub

    Public ReadOnly Property Active() As FormImage
        Get
            Return CType(ActiveMdiChild, FormImage)
        End Get
    End Property

    Public ReadOnly Property Children() As FormImage()
        Get
            Return MdiChildren.Cast(Of FormImage)().ToArray()
        End Get
    End Property
End Class

Public Module Fixture

    Public Function ShowMain() As TestMain
        Dim main As New TestMain()
        main.Show()
        Settle()
        Return main
    End Function

    ''' <summary>
    ''' Lets pending messages, layout and the program's timers run.
    ''' </summary>
    Public Sub Settle()
        Dim until As DateTime = DateTime.Now.AddMilliseconds(300)
        Do
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop While DateTime.Now < until
    End Sub

    Public Function NewFolder() As String
        Dim folder As String = IO.Path.Combine(IO.Path.GetTempPath(), "multimage-files-" & Guid.NewGuid().ToString("N"))
        IO.Directory.CreateDirectory(folder)
        Return folder
    End Function

    ''' <summary>
    ''' Writes a picture in the format that the name's extension gives (PNG, else JPEG).
    ''' </summary>
    Public Function WriteImage(ByVal folder As String, ByVal name As String, Optional ByVal width As Integer = 800, Optional ByVal height As Integer = 600) As String
        Dim path As String = IO.Path.Combine(folder, name)
        Using picture As New Bitmap(width, height), g As Graphics = Graphics.FromImage(picture)
            g.Clear(Color.SkyBlue)
            g.FillEllipse(Brushes.OrangeRed, width \ 4, height \ 4, width \ 2, height \ 2)
            picture.Save(path, If(name.EndsWith(".png"), ImageFormat.Png, ImageFormat.Jpeg))
        End Using
        Return path
    End Function

    ''' <summary>
    ''' The test data file of that name, copied into folder.
    ''' </summary>
    Public Function CopyData(ByVal name As String, ByVal folder As String) As String
        Dim path As String = IO.Path.Combine(folder, name)
        IO.File.Copy(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "data", name), path)
        Return path
    End Function

    ''' <summary>
    ''' Calls a protected event method, as the window system would.
    ''' </summary>
    Public Sub Raise(ByVal target As Object, ByVal method As String, ByVal e As EventArgs)
        target.GetType().GetMethod(method, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public, Nothing, {e.GetType()}, Nothing).Invoke(target, {e})
        Settle()
    End Sub

End Module
