' Tracks the licence key and the evaluation period, keeping the key in obscured form in the
' machine-wide registry section "System". The shared constructor loads the key first and then
' records installation marks, ignoring any failure of the mark step. Both the obscuring of the key
' and the installation date use the creation times of the executable and its folder. IsExpired and
' GetRemainingDays compare the result of GetExpiryDate with today's date.
Imports System.IO

Imports Microsoft.Win32

Public Class Protection

	Private Const SECTION_SYSTEM As String = "System"
	Private Const REGISTRATION_KEY_NAME As String = "Registration"
	Public Const EVALUATION_DAYS As Integer = 30

	Protected Shared key As LicenceKey = Nothing

	''' <summary>
	''' A load error other than a malformed key is shown to the user and leaves no key loaded. The
	''' empty catch keeps mark writing from ever blocking start-up.
	''' </summary>
	Shared Sub New()
		Try
			LoadKey()
		Catch ex As Exception
			key = Nothing
			MessageBox.Show(ex.Message, Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Error)
		End Try

		Try
			UpdateEvaluationMarks()
		Catch
		End Try
	End Sub

	''' <summary>
	''' A malformed stored value (ArgumentException or FormatException) silently means no key; any
	''' other error clears the key and is rethrown to the constructor.
	''' </summary>
	Private Shared Sub LoadKey()
		Try
			Dim s As String = Settings.GetStrSetting(True, SECTION_SYSTEM, REGISTRATION_KEY_NAME, "")
			If s.Length > 0 Then
				s = LicenceKey.GetDeobscuredKey(s, File.GetCreationTime(Application.ExecutablePath), Directory.GetParent(Application.ExecutablePath).CreationTime)
				key = New LicenceKey(s)
			Else
				key = Nothing
			End If
		Catch ex As ArgumentException
			key = Nothing
		Catch ex As FormatException
			key = Nothing
		Catch ex As Exception
			key = Nothing
			Throw ex
		End Try
	End Sub

	''' <summary>
	''' Accepts only a 16-character key that LicenceKey can parse. The obscured form is written
	''' before the in-memory key is replaced, and any failure, including a registry write error,
	''' leaves no key loaded.
	''' </summary>
	Public Overloads Shared Sub SetKey(ByVal keyStr As String)
		Try
			If keyStr Is Nothing Then
				Throw New ArgumentNullException("key", "Licence key not specified.")
			End If
			If keyStr.Length <> 16 Then
				Throw New ArgumentException("Invalid licence key.")
			End If
			Dim k As LicenceKey
			Try
				k = New LicenceKey(keyStr)
			Catch ex As FormatException
				Throw New ArgumentException("Invalid licence key.")
			Catch ex As ArgumentException
				Throw New ArgumentException("Invalid licence key.")
			End Try
			Dim s As String = LicenceKey.ObscuredKey(keyStr, File.GetCreationTime(Application.ExecutablePath), Directory.GetParent(Application.ExecutablePath).CreationTime)
			Settings.SetStrSetting(True, SECTION_SYSTEM, REGISTRATION_KEY_NAME, s)
			key = k
		Catch ex As Exception
			key = Nothing
			Throw ex
		End Try
	End Sub

	''' <summary>
	''' DeleteValue throws when the value is absent; the key is cleared in memory either way and the
	''' exception is rethrown.
	''' </summary>
	Public Shared Sub ClearKey()
		Try
			Settings.DeleteSetting(True, SECTION_SYSTEM, REGISTRATION_KEY_NAME)
			key = Nothing
		Catch ex As Exception
			key = Nothing
			Throw ex
		End Try
	End Sub

	Public Shared Function GetKey() As LicenceKey
		Return key
	End Function

	Public Shared Function DeleteEnabled() As Boolean
		If key Is Nothing Then
			Return False
		Else
			Return Not key.EvaluationMode
		End If
	End Function

	''' <summary>
	''' The base date is the earlier of the executable's and its folder's creation times. If that
	''' date is in the future or cannot be read, now is used instead and one mark, chosen at random
	''' from 0 to 3, is written at once. Otherwise marks 0 to 3 are written once the base is at
	''' least 5, 8, 13 or 17 days old, so a base 10 days old writes marks 0 and 1. An existing mark
	''' is never rewritten.
	''' </summary>
	Private Shared Sub UpdateEvaluationMarks()
		Dim lastModificationDate As DateTime
		Dim folderCreationDate As DateTime
		Dim insertMarkIndex As Integer = -1
		Try
			lastModificationDate = File.GetCreationTime(Application.ExecutablePath)
			folderCreationDate = Directory.GetParent(Application.ExecutablePath).CreationTime
			If lastModificationDate.CompareTo(folderCreationDate) > 0 Then
				lastModificationDate = folderCreationDate
			End If
			If lastModificationDate.CompareTo(Now) > 0 Then
				lastModificationDate = Now
				Randomize()
				insertMarkIndex = CInt(Math.Floor((Rnd() * CSng(4))))
			End If
		Catch ex As Exception
			lastModificationDate = Now
			Randomize()
			insertMarkIndex = CInt(Math.Floor((Rnd() * CSng(4))))
		End Try
		Try
			If Not InstallationMark.Exists(0) And (Now.Subtract(lastModificationDate).Days >= 5 Or insertMarkIndex = 0) Then
				InstallationMark.WriteMark(0, lastModificationDate)
			End If
		Catch
		End Try
		Try
			If Not InstallationMark.Exists(1) And (Now.Subtract(lastModificationDate).Days >= 8 Or insertMarkIndex = 1) Then
				InstallationMark.WriteMark(1, lastModificationDate)
			End If
		Catch
		End Try
		Try
			If Not InstallationMark.Exists(2) And (Now.Subtract(lastModificationDate).Days >= 13 Or insertMarkIndex = 2) Then
				InstallationMark.WriteMark(2, lastModificationDate)
			End If
		Catch
		End Try
		Try
			If Not InstallationMark.Exists(3) And (Now.Subtract(lastModificationDate).Days >= 17 Or insertMarkIndex = 3) Then
				InstallationMark.WriteMark(3, lastModificationDate)
			End If
		Catch
		End Try
	End Sub

	''' <summary>
	''' The expiry day itself is still valid; the program counts as expired only from the following
	''' day.
	''' </summary>
	Public Shared Function IsExpired() As Boolean
		Dim n As DateTime = Now
		If n.Date.CompareTo(GetExpiryDate) > 0 Then
			Return True
		Else
			Return False
		End If
	End Function

	Public Shared Function GetRemainingDays() As Integer
		Dim x As DateTime = GetExpiryDate()
		Dim n As DateTime = Now
		Return x.Subtract(n.Date).Days
	End Function

	''' <summary>
	''' Returns the earliest of the two creation dates, today and any readable mark. A mark that
	''' reads as DateTime.MinValue counts as absent, and because the earliest date wins, marks keep
	''' the installation date from moving later.
	''' </summary>
	Private Shared Function GetInstallationDate() As DateTime
		Dim folderCreationDate As DateTime
		Dim markDate As DateTime
		Dim result As DateTime = Now
		Try
			result = File.GetCreationTime(Application.ExecutablePath).Date
			folderCreationDate = Directory.GetParent(Application.ExecutablePath).CreationTime.Date
			If result.CompareTo(folderCreationDate) > 0 Then
				result = folderCreationDate
			End If
		Catch
		End Try
		If result.CompareTo(Now.Date) > 0 Then
			result = Now.Date
		End If
		Dim i As Byte
		For i = 0 To 3
			Try
				markDate = InstallationMark.ReadMark(i)
				If markDate > DateTime.MinValue AndAlso markDate.CompareTo(result) < 0 Then
					result = markDate
				End If
			Catch
			End Try
		Next
		Return result
	End Function

	''' <summary>
	''' Without a key, expiry is the installation date plus 30 days. With a key whose Days code is 1
	''' to 7, a period of 7, 15, 21, 30, 45, 60 or 90 days from installation caps the key's own
	''' date. For example, Days = 3 with installation ten days ago ends in 11 days unless the key's
	''' date is earlier.
	''' </summary>
	Public Shared Function GetExpiryDate() As DateTime
		If key Is Nothing Then
			Return GetInstallationDate.AddDays(EVALUATION_DAYS)
		Else
			Dim result As DateTime = key.GetExpiryDate
			If key.Days > 0 Then
				Dim newDate As DateTime = GetInstallationDate()
				Select Case key.Days
					Case 1
						newDate = newDate.AddDays(7)
					Case 2
						newDate = newDate.AddDays(15)
					Case 3
						newDate = newDate.AddDays(21)
					Case 4
						newDate = newDate.AddDays(30)
					Case 5
						newDate = newDate.AddDays(45)
					Case 6
						newDate = newDate.AddDays(60)
					Case 7
						newDate = newDate.AddDays(90)
				End Select
				If newDate.CompareTo(result) < 0 Then
					result = newDate
				End If
			End If
			Return result
		End If
	End Function

	Public Shared Function EvaluationMode() As Boolean
		If key Is Nothing Then
			Return True
		Else
			If key.EvaluationMode Then
				Return True
			Else
				Return False
			End If
		End If
	End Function

End Class
