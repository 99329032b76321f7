' Compares two objects case-insensitively under the current culture, for APIs that need a
' non-generic IComparer.
Imports System.Collections

Public Class StringComparer

	Implements IComparer

	Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
		Return New CaseInsensitiveComparer().Compare(x, y)
	End Function

End Class
