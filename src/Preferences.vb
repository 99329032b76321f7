''' <summary>
''' Gives direct registry access to the last folders used for opening, copying and moving, in the
''' current user's "Preferences" section. Nothing is cached: each get and set goes straight to
''' Settings, so a read reflects the latest write, and a missing value reads as an empty string.
''' Names for form position, size and state, plus the two form-state values, are kept here as shared
''' constants.
''' </summary>
Public Class Preferences

	Public Const SECTION_PREFERENCES As String = "Preferences"

	Public Const NAME_FORM_LEFT As String = "FormLeft"
	Public Const NAME_FORM_TOP As String = "FormTop"
	Public Const NAME_FORM_WIDTH As String = "FormWidth"
	Public Const NAME_FORM_HEIGHT As String = "FormHeight"
	Public Const NAME_FORM_STATE As String = "FormState"
	Public Const NAME_LAST_USED_FOLDER As String = "LastUsedFolder"
	Public Const NAME_LAST_USED_COPY_TO_FOLDER As String = "LastUsedCopyToFolder"
	Public Const NAME_LAST_USED_MOVE_TO_FOLDER As String = "LastUsedMoveToFolder"

	Public Const VALUE_FORM_STATE_MAXIMIZED As String = "Maximized"
	Public Const VALUE_FORM_STATE_NORMAL As String = "Normal"

	''' <summary>
	''' Each set creates the section key if needed and writes immediately; a registry error from the
	''' write reaches the caller.
	''' </summary>
	Public Shared Property LastUsedFolder() As String
		Get
			Return Settings.GetStrSetting(False, SECTION_PREFERENCES, NAME_LAST_USED_FOLDER, "")
		End Get
		Set(ByVal Value As String)
			Settings.SetStrSetting(False, SECTION_PREFERENCES, NAME_LAST_USED_FOLDER, Value)
		End Set
	End Property

	Public Shared Property LastUsedCopyToFolder() As String
		Get
			Return Settings.GetStrSetting(False, SECTION_PREFERENCES, NAME_LAST_USED_COPY_TO_FOLDER, "")
		End Get
		Set(ByVal Value As String)
			Settings.SetStrSetting(False, SECTION_PREFERENCES, NAME_LAST_USED_COPY_TO_FOLDER, Value)
		End Set
	End Property

    Public Shared Property LastUsedMoveToFolder() As String
        Get
            Return Settings.GetStrSetting(False, SECTION_PREFERENCES, NAME_LAST_USED_MOVE_TO_FOLDER, "")
        End Get
        Set(ByVal Value As String)
            Settings.SetStrSetting(False, SECTION_PREFERENCES, NAME_LAST_USED_MOVE_TO_FOLDER, Value)
        End Set
    End Property

End Class
