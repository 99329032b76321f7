' Reads and writes application values in the registry under a fixed base path plus a section name,
' using the local-machine hive when AllUsers is true and the current-user hive otherwise. Getters
' return the caller's default for a missing key, a missing value or data that cannot be converted.
' Setters create the key path as needed and let errors propagate. Booleans are stored as the
' integers 0 and 1.
Imports Microsoft.Win32

Public Class Settings

	Private Const USER_KEY_BASE As String = "Software\Drararen\MultImage\"

	''' <summary>
	''' OpenSubKey returns Nothing when the section is absent; the resulting exception is caught and
	''' the default returned, and Finally still closes any opened key. Text such as "abc" fails CInt
	''' and also yields the default.
	''' </summary>
	Public Shared Function GetIntSetting(ByVal AllUsers As Boolean, ByVal section As String, ByVal key As String, Optional ByVal defaultValue As Integer = 0) As Integer
		Dim i As Integer
		Dim rk As RegistryKey
		If AllUsers Then
			rk = Registry.LocalMachine.OpenSubKey(USER_KEY_BASE & section)
		Else
			rk = Registry.CurrentUser.OpenSubKey(USER_KEY_BASE & section)
		End If
		Try
			i = CInt(rk.GetValue(key, defaultValue))
		Catch ex As Exception
			Return defaultValue
		Finally
			If rk IsNot Nothing Then rk.Close()
		End Try
		Return i
	End Function

	Public Shared Function GetStrSetting(ByVal AllUsers As Boolean, ByVal section As String, ByVal key As String, Optional ByVal defaultValue As String = "") As String
		Dim s As String
		Dim rk As RegistryKey
		If AllUsers Then
			rk = Registry.LocalMachine.OpenSubKey(USER_KEY_BASE & section)
		Else
			rk = Registry.CurrentUser.OpenSubKey(USER_KEY_BASE & section)
		End If
		Try
			s = CStr(rk.GetValue(key, defaultValue))
		Catch ex As Exception
			Return defaultValue
		Finally
			If rk IsNot Nothing Then rk.Close()
		End Try
		Return s
	End Function

	''' <summary>
	''' An Integer value is stored as a DWORD; Flush writes it out before the key is closed.
	''' </summary>
	Public Shared Sub SetIntSetting(ByVal AllUsers As Boolean, ByVal section As String, ByVal key As String, ByVal value As Integer)
		Dim rk As RegistryKey
		If AllUsers Then
			rk = Registry.LocalMachine.CreateSubKey(USER_KEY_BASE & section)
		Else
			rk = Registry.CurrentUser.CreateSubKey(USER_KEY_BASE & section)
		End If
		rk.SetValue(key, value)
		rk.Flush()
		rk.Close()
	End Sub

	Public Shared Sub DeleteSetting(ByVal AllUsers As Boolean, ByVal section As String, ByVal key As String)
		Dim rk As RegistryKey
		If AllUsers Then
			rk = Registry.LocalMachine.CreateSubKey(USER_KEY_BASE & section)
		Else
			rk = Registry.CurrentUser.CreateSubKey(USER_KEY_BASE & section)
		End If
		rk.DeleteValue(key)
		rk.Flush()
		rk.Close()
	End Sub

	Public Shared Sub SetStrSetting(ByVal AllUsers As Boolean, ByVal section As String, ByVal key As String, ByVal value As String)
		Dim rk As RegistryKey
		If AllUsers Then
			rk = Registry.LocalMachine.CreateSubKey(USER_KEY_BASE & section)
		Else
			rk = Registry.CurrentUser.CreateSubKey(USER_KEY_BASE & section)
		End If
		rk.SetValue(key, value)
		rk.Flush()
		rk.Close()
	End Sub

    ''' <summary>
    ''' Reads with a default of -1 so that a missing value can be told apart from a stored one. Only
    ''' 0 and 1 are accepted, so a stored 2 returns defaultValue.
    ''' </summary>
    Public Shared Function GetBoolSetting(ByVal AllUsers As Boolean, ByVal section As String, ByVal key As String, Optional ByVal defaultValue As Boolean = False) As Boolean
        Dim i As Integer
        Try
            i = GetIntSetting(AllUsers, section, key, -1)
            If i = 0 Then
                Return False
            ElseIf i = 1 Then
                Return True
            Else
                Return defaultValue
            End If
        Catch
            Return defaultValue
        End Try
	End Function

	Public Shared Sub SetBoolSetting(ByVal AllUsers As Boolean, ByVal section As String, ByVal key As String, ByVal value As Boolean)
		If value Then
			SetIntSetting(AllUsers, section, key, 1)
		Else
			SetIntSetting(AllUsers, section, key, 0)
		End If
	End Sub

End Class
