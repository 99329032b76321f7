' Shows one image file in an embedded ImagePanel and reports its name, zoom, pixel size, file size
' and exposure data in the title bar and status bar. SetImage loads a Bitmap, hands it to the
' panel, copies its metadata into imageInfo, records a FileInfo and then calls RefreshInfo. If
' loading fails partway, it clears the panel and the info first. RefreshInfo and the path getters
' read the shared fileInfo and imageInfo, and they check ImagePanel1.HasImage before touching
' fileInfo. The zoom methods change the panel's scale under a wait cursor and refresh the status
' text, while scroll queries and events pass straight through to and from the panel.
Option Strict On

Imports System.ComponentModel

Public Class FormImage

#Region "Variables, Constructors, Destructor"

	''' <summary>
	''' Creates an empty viewer whose panel has no border and does not raise ScrollPositionChanged
	''' when the form is resized.
	''' </summary>
	Public Sub New()
		MyBase.New()

		'This call is required by the Windows Form Designer.
		InitializeComponent()

		'disable form padding
		ImagePanel1.BorderWidth = 0
		ImagePanel1.EnableScrollPositionChangedOnSizeChanged = False
	End Sub

	Public Sub New(ByVal fileName As String)
		MyBase.New()

		'This call is required by the Windows Form Designer.
		InitializeComponent()

		' If the load throws, the exception leaves the constructor and the border and scroll
		' settings below are never applied.
		SetImage(fileName)

		ImagePanel1.BorderWidth = 0
		ImagePanel1.EnableScrollPositionChangedOnSizeChanged = False
	End Sub

#End Region

	Public Sub PrintTest()
		ImagePanel1.PrintTest()
	End Sub
	Public Sub CreateAndSaveTest()
		ImagePanel1.CreateAndSaveTest()
	End Sub

	Public Sub SuspendDraw()
		ImagePanel1.SuspendDraw()
	End Sub
	Public Sub ResumeDraw()
		ImagePanel1.ResumeDraw(False)
	End Sub

#Region "Metadata Processing"

	''' <summary>
	''' Loading runs in two guarded phases: first the bitmap is decoded and given to the panel, then
	''' metadata and file details are read from it.
	''' </summary>
	Public Sub SetImage(ByVal filename As String)
		Dim bmp As Bitmap

		Try
			bmp = New Bitmap(filename)
			ImagePanel1.SetImage(bmp)
		Catch ex As ArgumentException
			' bitmap could not be allocated - internal error or unknown file format
			Throw New FormatException("Unknown image format.")
		Catch ex As Exception
			' In the ArgumentException branch above the panel is left as it was, but here the
			' panel is cleared and the title and status bar are blanked before rethrowing.
			ImagePanel1.Clear()
			fileInfo = Nothing
			RefreshInfo()
			Throw ex
		End Try

		Try
			' Any failure from here on clears the panel and sets fileInfo to Nothing, so the new
			' bitmap is not left paired with the file details of an earlier image.
			imageInfo.CopyFromImage(bmp)
			' Each newly loaded image starts in Fit mode.
			ImagePanel1.SetScaleMode(ImagePanel.scaleMode.Fit)
			fileInfo = New System.IO.FileInfo(filename)

			imageInfo.FileLength = CInt(fileInfo.Length)

			RefreshInfo()
		Catch ex As Exception
			ImagePanel1.Clear()
			fileInfo = Nothing
			RefreshInfo()

			Throw ex
		End Try
	End Sub

	Protected Sub ShowException(ByVal exception As Exception)
		MsgBox(exception.Message, MsgBoxStyle.Critical, Application.ProductName)
	End Sub

#End Region

#Region "Image Information"

	''' <summary>
	''' fileInfo is Nothing after a failed load; readers guard with ImagePanel1.HasImage instead of
	''' a null check.
	''' </summary>
	Protected fileInfo As System.IO.FileInfo
	Protected imageInfo As New ImageInformation

	''' <summary>
	''' Returns an empty string when no image is shown; the next two getters behave the same way.
	''' </summary>
	Public Function GetPath() As String
		If ImagePanel1.HasImage Then
			Return fileInfo.FullName
		End If

		Return ""
	End Function

	Public Function GetFileName() As String
		If ImagePanel1.HasImage Then
			Return fileInfo.Name
		End If

		Return ""
	End Function

	Public Function GetDirectory() As String
		If ImagePanel1.HasImage Then
			Return fileInfo.DirectoryName
		End If

		Return ""
	End Function

	''' <summary>
	''' With no image all four texts are blanked; otherwise they are rebuilt from fileInfo,
	''' imageInfo and the panel's current scale.
	''' </summary>
	Public Sub RefreshInfo()
		If Not ImagePanel1.HasImage Then
			Me.Text = ""
			StatusBarPanelZoom.Text = ""
			StatusBarPanelSize.Text = ""
			StatusBarPanelInfo.Text = ""
			Exit Sub
		End If

		If Options.FullPath = True Then
			Me.Text = fileInfo.FullName
		Else
			Me.Text = fileInfo.Name
		End If

		If ImagePanel1.GetScaleMode = ImagePanel.scaleMode.Fit Then
			' A scale of 0.5 gives "50.0% (fit)".
			StatusBarPanelZoom.Text = String.Format("{0:##0.0}% (fit)", ImagePanel1.GetScale * 100)
		Else
			StatusBarPanelZoom.Text = String.Format("{0:##0.0}%", ImagePanel1.GetScale * 100)
		End If
		StatusBarPanelZoom.ToolTipText = StatusBarPanelZoom.Text

		' A 4000 x 3000 image gives "4000 x 3000   12.0 MP", because VB's / yields a Double.
		Dim size As String = String.Format("{0:#0} x {1:#0}   {2:#0.0} MP", _
		 imageInfo.Width, imageInfo.Height, _
		 imageInfo.Width * imageInfo.Height / 1000000)
		' Units step at 1024 and 1024 * 1024, so a length of 2,621,440 bytes shows as "2.5 MB".
		If imageInfo.FileLength < 1024 Then
			size = size + String.Format("   {0:#0} bytes", imageInfo.FileLength)
		ElseIf imageInfo.FileLength < 1024 * 1024 Then
			size = size + String.Format("   {0:#0.0} KB", imageInfo.FileLength / 1024)
		Else
			size = size + String.Format("   {0:#0.0} MB", imageInfo.FileLength / (1024 * 1024))
		End If
		StatusBarPanelSize.Text = size
		StatusBarPanelSize.ToolTipText = StatusBarPanelSize.Text

		' Each appended segment starts with three spaces, and the final Trim removes the leading
		' ones when the exposure time is empty; an aperture of 8 prints as "F8" and 2.8 as "F2.8".
		Dim exposureTime As String = imageInfo.ExposureTimeToString()
		If imageInfo.Aperture > 0 Then
			exposureTime = exposureTime + String.Format("   F{0:#0.#}", imageInfo.Aperture)
		End If
		Dim exposureBias As String = imageInfo.ExposureCompensationToString()
		' The compensation text brings its own leading separator.
		If exposureBias.Length > 0 Then
			exposureTime = exposureTime + exposureBias
		End If
		If imageInfo.ISOSpeed > 0 Then
			exposureTime = exposureTime + String.Format("   ISO {0:#0}", imageInfo.ISOSpeed)
		End If
		If imageInfo.FocalLength > 0 Then
			exposureTime = exposureTime + String.Format("   {0:#0} mm", imageInfo.FocalLength)
		End If
		' Nothing for a DateTime is its default value, so only a set date is shown, as short date
		' then long time from the same argument.
		If imageInfo.DateTime > Nothing Then
			exposureTime = exposureTime + String.Format("   {0:d} {0:T}", imageInfo.DateTime, imageInfo.DateTime)
		End If
		StatusBarPanelInfo.Text = exposureTime.Trim
		StatusBarPanelInfo.ToolTipText = StatusBarPanelInfo.Text
	End Sub

	''' <summary>
	''' Any exception from the cursor request is swallowed so that mouse handling goes on.
	''' </summary>
	Private Sub ImagePanel1_MouseScrollEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ImagePanel1.MouseScrollEnter
		Try
			UI.RequestCursorStyle(UI.CursorStyle.Hand)
		Catch
		End Try
	End Sub

	Private Sub ImagePanel1_MouseScrollLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ImagePanel1.MouseScrollLeave
		Try
			UI.ReleaseCursorStyle(UI.CursorStyle.Hand)
		Catch
		End Try
	End Sub

	''' <summary>
	''' Record the last arrow key that scrolled and when, for the repeat filter below.
	''' </summary>
	Protected lastKeyDownTime As New DateTime
	Protected lastKeyDownCode As Keys
	Protected Overrides Sub OnKeyDown(ByVal e As KeyEventArgs)
		If e.Handled Then Exit Sub

		'workaround to what seems to be a PIII bug in stretching under XP
		If DateTime.Now < lastKeyDownTime.AddMilliseconds(1) And e.KeyCode = lastKeyDownCode Then
			e.Handled = True
			Exit Sub
		End If

		' Only the four arrow keys scroll and update the timestamp; these still reach
		' MyBase.OnKeyDown, but with Handled already True.
		If e.KeyCode = Keys.Left Then
			ImagePanel1.Scroll(ImagePanel.scrollDirection.Left)
			e.Handled = True
			lastKeyDownTime = DateTime.Now
			lastKeyDownCode = e.KeyCode
		ElseIf e.KeyCode = Keys.Up Then
			ImagePanel1.Scroll(ImagePanel.scrollDirection.Up)
			e.Handled = True
			lastKeyDownTime = DateTime.Now
			lastKeyDownCode = e.KeyCode
		ElseIf e.KeyCode = Keys.Right Then
			ImagePanel1.Scroll(ImagePanel.scrollDirection.Right)
			e.Handled = True
			lastKeyDownTime = DateTime.Now
			lastKeyDownCode = e.KeyCode
		ElseIf e.KeyCode = Keys.Down Then
			ImagePanel1.Scroll(ImagePanel.scrollDirection.Down)
			e.Handled = True
			lastKeyDownTime = DateTime.Now
			lastKeyDownCode = e.KeyCode
		End If

		MyBase.OnKeyDown(e)
	End Sub
#End Region


#Region "Zoom"

	Public Sub ZoomIn()
		Try
			UI.RequestCursorStyle(UI.CursorStyle.Wait)
			' ZoomStep is a percentage: with 25, ZoomIn multiplies the scale by 1.25 and ZoomOut
			' by 0.75, and Finally releases the wait cursor even if scaling throws.
			MultiplyManualScale(CSng(1 + Options.ZoomStep / 100))
		Finally
			UI.ReleaseCursorStyle(UI.CursorStyle.Wait)
		End Try
	End Sub

	Public Sub ZoomOut()
		Try
			UI.RequestCursorStyle(UI.CursorStyle.Wait)
			MultiplyManualScale(CSng(1 - Options.ZoomStep / 100))
		Finally
			UI.ReleaseCursorStyle(UI.CursorStyle.Wait)
		End Try
	End Sub


	Public Sub Zoom(ByVal zoom As Single)
		Try
			UI.RequestCursorStyle(UI.CursorStyle.Wait)
			SetManualScale(zoom)
		Finally
			UI.ReleaseCursorStyle(UI.CursorStyle.Wait)
		End Try
	End Sub


	Public Sub ZoomFit()
		Try
			UI.RequestCursorStyle(UI.CursorStyle.Wait)
			SetScaleMode(ImagePanel.scaleMode.Fit)
		Finally
			UI.ReleaseCursorStyle(UI.CursorStyle.Wait)
		End Try
	End Sub


	''' <summary>
	''' The status bar is refreshed only if the panel's scale really differs after the
	''' multiplication.
	''' </summary>
	Private Sub MultiplyManualScale(ByVal Scale As Single)
		Dim oldScale As Single = ImagePanel1.GetScale

		ImagePanel1.SetManualScale(ImagePanel1.GetScale * Scale)

		If ImagePanel1.GetScale <> oldScale Then
			RefreshInfo()
		End If
	End Sub


	Private Sub SetManualScale(ByVal Scale As Single)
		Dim oldScale As Single = ImagePanel1.GetScale

		ImagePanel1.SetManualScale(Scale)
		RefreshInfo()

		' This compares the requested value, not the scale the panel ended up with.
		If Scale <> oldScale Then
			RefreshInfo()
		End If
	End Sub


	Private Sub SetScaleMode(ByVal ScaleMode As ImagePanel.scaleMode)
		Dim oldScaleMode As ImagePanel.scaleMode = ImagePanel1.GetScaleMode

		ImagePanel1.SetScaleMode(ImagePanel.scaleMode.Fit)

		If ScaleMode <> oldScaleMode Then
			RefreshInfo()
		End If
	End Sub

#End Region

#Region "Scrolling"

	''' <summary>
	''' Re-raised with the form as sender, so listeners need no access to the panel.
	''' </summary>
	Public Event ScrollPositionChanged(ByVal sender As Object, ByVal e As ImagePanel.ScrollChangedEventArgs)

	Private Sub ImagePanel1_ScrollPositionChanged(ByVal sender As Object, ByVal e As ImagePanel.ScrollChangedEventArgs) Handles ImagePanel1.ScrollPositionChanged
		RaiseEvent ScrollPositionChanged(Me, e)
	End Sub


	Public Function GetScrollRange() As Point
		Return ImagePanel1.GetScrollRange
	End Function

	Public Function GetScrollRatio() As PointF
		Return ImagePanel1.GetScrollRatio
	End Function

	Public Sub SetScrollRatio(ByVal ratio As PointF)
		ImagePanel1.SetScrollRatio(ratio)
	End Sub

	Protected Overrides Sub OnClosed(ByVal e As System.EventArgs)
		' The panel is emptied before the base class raises Closed.
		ImagePanel1.Clear()
		MyBase.OnClosed(e)
	End Sub

#End Region

	''' <summary>
	''' Errors from launching the file are shown in a message box instead of escaping the event
	''' handler.
	''' </summary>
	Private Sub ImagePanel1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ImagePanel1.DoubleClick
		Try
			If ImagePanel1.HasImage Then
				OpenWithDefaultEditor()
			End If
		Catch ex As Exception
			ShowException(ex)
		End Try
	End Sub

	Public Sub OpenWithDefaultEditor()
		If ImagePanel1.HasImage Then
			' Process.Start with a file path opens the file in the application the shell
			' associates with it.
			Process.Start(GetPath)
		End If
	End Sub

	Protected Overrides Sub OnSizeChanged(ByVal e As System.EventArgs)
		MyBase.OnSizeChanged(e)
		' A fitted picture takes a new zoom with the window, so the status bar follows it.
		If ImagePanel1 IsNot Nothing Then RefreshInfo()
	End Sub

	''' <summary>
	''' A refresh also rebuilds the title and status text.
	''' </summary>
	Public Overrides Sub Refresh()
		MyBase.Refresh()
		RefreshInfo()
	End Sub

	Private Sub ImagePanel1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ImagePanel1.MouseDown
		' The panel's mouse-down is passed on unchanged, so subscribers to the form's MouseDown
		' also see clicks on the picture.
		OnMouseDown(e)
	End Sub
End Class
