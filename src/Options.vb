''' <summary>
''' Holds the application's user options as shared state, with defaults from constants, and stores
''' them in the current user's registry section "Options" through Settings. The shared constructor
''' calls Load once before first use, so callers see stored values without loading them explicitly.
''' If loading fails, the error is shown and any fields not yet assigned keep their initializer
''' defaults. Load routes every value through the property setters, where ZoomStep is range-checked,
''' and maps stored text back to enum values case-insensitively using the key-name functions.
''' Setters change memory only, so Save must be called explicitly to write the values back.
''' </summary>
Public Class Options

	Public Const SECTION_OPTIONS As String = "Options"

    Public Enum InterpolationMode
        None = 0
        HighQuality = 1
        HighFidelity = 2
    End Enum

    Public Enum DeletionAction
        Delete = 0
        MoveToRecycleBin = 1
    End Enum

    Public Enum TileMode
        None = 0
        Vertical = 1
        Horizontal = 2
    End Enum

	''' <summary>
	''' ZoomStep stays within MIN_ZOOM_STEP..MAX_ZOOM_STEP below; an out-of-range value becomes this
	''' default, not the nearest bound.
	''' </summary>
	Public Const DEFAULT_ZOOM_STEP As Integer = 10
	Public Const DEFAULT_FULL_PATH As Boolean = False
	Public Const DEFAULT_INTERPOLATION As InterpolationMode = InterpolationMode.None
	Public Const DEFAULT_DELETION_ACTION As DeletionAction = DeletionAction.MoveToRecycleBin
	Public Const DEFAULT_START_TILE As TileMode = TileMode.Vertical
    Public Const DEFAULT_INITIAL_FOLDER_TYPE As String = MultImage.InitialFolderType.START_WITH_ID
	Public Const DEFAULT_COPY_TO_INITIAL_FOLDER_TYPE As String = MultImage.InitialFolderType.START_WITH_ID
    Public Const DEFAULT_MOVE_TO_INITIAL_FOLDER_TYPE As String = MultImage.InitialFolderType.START_WITH_ID

    Public Const MAX_ZOOM_STEP As Integer = 99
    Public Const MIN_ZOOM_STEP As Integer = 1

    Private Shared _zoomStep As Integer = DEFAULT_ZOOM_STEP
    Private Shared _fullPath As Boolean = DEFAULT_FULL_PATH
    Private Shared _onDeletion As DeletionAction = DEFAULT_DELETION_ACTION
    Private Shared _interpolation As InterpolationMode = DEFAULT_INTERPOLATION
    Private Shared _startTile As TileMode = DEFAULT_START_TILE
    Private Shared _initialFolderType As String = DEFAULT_INITIAL_FOLDER_TYPE
	''' <summary>
	''' Folder paths default to empty and are taken as stored, without validation.
	''' </summary>
	Private Shared _initialFolder As String = ""
	Private Shared _copyToInitialFolderType As String = DEFAULT_COPY_TO_INITIAL_FOLDER_TYPE
	Private Shared _copyToInitialFolder As String = ""
    Private Shared _moveToInitialFolderType As String = DEFAULT_MOVE_TO_INITIAL_FOLDER_TYPE
    Private Shared _moveToInitialFolder As String = ""

	''' <summary>
	''' Runs once before the first access to any shared member. The exception is reported rather
	''' than rethrown, because a throwing shared constructor would make every later access to the
	''' class fail with TypeInitializationException.
	''' </summary>
	Shared Sub New()
		Try
			Load()
		Catch ex As Exception
			UI.ShowException(Nothing, ex)
		End Try
	End Sub

	Public Shared Sub Load()
		' Assigning through the property applies the range check, so a stored 0 or 150 loads as
		' 10.
		ZoomStep = Settings.GetIntSetting(False, SECTION_OPTIONS, "ZoomStep", DEFAULT_ZOOM_STEP)
		FullPath = Settings.GetBoolSetting(False, SECTION_OPTIONS, "FullPath", DEFAULT_FULL_PATH)

		Dim s As String

		' Only a case-insensitive match of "Delete" selects deletion. Any other text falls back to
		' the recycle bin: "DELETE" gives Delete, and "Erase" gives MoveToRecycleBin.
		s = Settings.GetStrSetting(False, SECTION_OPTIONS, "DeletionAction", GetDeletionActionKeyName(DEFAULT_DELETION_ACTION))
		If s.ToUpper = (GetDeletionActionKeyName(DeletionAction.Delete)).ToUpper Then
			OnDelete = DeletionAction.Delete
		Else
			OnDelete = DeletionAction.MoveToRecycleBin
		End If

		' Unrecognised text maps to None. A missing value reads back the default name "None" and
		' also lands on None.
		s = Settings.GetStrSetting(False, SECTION_OPTIONS, "Interpolation", GetInterpolationKeyName(DEFAULT_INTERPOLATION))
		If s.ToUpper = (GetInterpolationKeyName(InterpolationMode.HighQuality)).ToUpper Then
			Interpolation = InterpolationMode.HighQuality
		ElseIf s.ToUpper = (GetInterpolationKeyName(InterpolationMode.HighFidelity)).ToUpper Then
			Interpolation = InterpolationMode.HighFidelity
		Else
			Interpolation = InterpolationMode.None
		End If

		' A missing value yields the default name "Vertical", but unrecognised text such as
		' "Diagonal" yields None rather than Vertical.
		s = Settings.GetStrSetting(False, SECTION_OPTIONS, "StartTile", GetStartTileKeyName(DEFAULT_START_TILE))
		If s.ToUpper = (GetStartTileKeyName(TileMode.Horizontal)).ToUpper Then
			StartTile = TileMode.Horizontal
		ElseIf s.ToUpper = (GetStartTileKeyName(TileMode.Vertical)).ToUpper Then
			StartTile = TileMode.Vertical
		Else
			StartTile = TileMode.None
		End If

		' Each folder-type id is checked with IsValidId and replaced by its default when invalid;
		' the matching folder paths are not checked.
		InitialFolderType = Settings.GetStrSetting(False, SECTION_OPTIONS, "InitialFolderType", DEFAULT_INITIAL_FOLDER_TYPE)
		If Not MultImage.InitialFolderType.IsValidId(InitialFolderType) Then
			InitialFolderType = DEFAULT_INITIAL_FOLDER_TYPE
		End If
		InitialFolder = Settings.GetStrSetting(False, SECTION_OPTIONS, "InitialFolder", "")
        CopyToInitialFolderType = Settings.GetStrSetting(False, SECTION_OPTIONS, "CopyToInitialFolderType", DEFAULT_COPY_TO_INITIAL_FOLDER_TYPE)
		If Not MultImage.InitialFolderType.IsValidId(CopyToInitialFolderType) Then
			CopyToInitialFolderType = DEFAULT_COPY_TO_INITIAL_FOLDER_TYPE
		End If
		CopyToInitialFolder = Settings.GetStrSetting(False, SECTION_OPTIONS, "CopyToInitialFolder", "")
        MoveToInitialFolderType = Settings.GetStrSetting(False, SECTION_OPTIONS, "MoveToInitialFolderType", DEFAULT_MOVE_TO_INITIAL_FOLDER_TYPE)
        If Not MultImage.InitialFolderType.IsValidId(MoveToInitialFolderType) Then
            MoveToInitialFolderType = DEFAULT_MOVE_TO_INITIAL_FOLDER_TYPE
        End If
        MoveToInitialFolder = Settings.GetStrSetting(False, SECTION_OPTIONS, "MoveToInitialFolder", "")
    End Sub

	''' <summary>
	''' Maps an enum value to the exact text stored in the registry, and throws for a value outside
	''' the enum, such as CType(5, DeletionAction). Load compares stored text against these names,
	''' so changing a name stops previously saved values from matching.
	''' </summary>
	Protected Shared Function GetDeletionActionKeyName(ByVal action As DeletionAction) As String
		Select Case action
			Case DeletionAction.MoveToRecycleBin
				Return "MoveToRecycleBin"
			Case DeletionAction.Delete
				Return "Delete"
			Case Else
				Throw New ArgumentOutOfRangeException("Unknown deletion action.")
		End Select
	End Function


	Protected Shared Function GetInterpolationKeyName(ByVal interpolation As InterpolationMode) As String
		Select Case interpolation
			Case InterpolationMode.HighFidelity
				Return "HighFidelity"
			Case InterpolationMode.HighQuality
				Return "HighQuality"
			Case InterpolationMode.None
				Return "None"
			Case Else
				Throw New ArgumentOutOfRangeException("Unknown interpolation mode.")
		End Select
	End Function


	Protected Shared Function GetStartTileKeyName(ByVal startTile As TileMode) As String
		Select Case startTile
			Case TileMode.Horizontal
				Return "Horizontal"
			Case TileMode.Vertical
				Return "Vertical"
			Case TileMode.None
				Return "None"
			Case Else
				Throw New ArgumentOutOfRangeException("Unknown start tile mode.")
		End Select
	End Function


	''' <summary>
	''' Writes every option unconditionally. Enum values are written as literal names that must stay
	''' identical to what the key-name functions return, because Load matches against those. An
	''' unlisted enum value falls to the last branch, so an out-of-range interpolation is saved as
	''' "None".
	''' </summary>
	Public Shared Sub Save()
		Settings.SetIntSetting(False, SECTION_OPTIONS, "ZoomStep", _zoomStep)
		Settings.SetBoolSetting(False, SECTION_OPTIONS, "FullPath", _fullPath)
		If _interpolation = InterpolationMode.HighQuality Then
			Settings.SetStrSetting(False, SECTION_OPTIONS, "Interpolation", "HighQuality")
		ElseIf _interpolation = InterpolationMode.HighFidelity Then
			Settings.SetStrSetting(False, SECTION_OPTIONS, "Interpolation", "HighFidelity")
		Else
			Settings.SetStrSetting(False, SECTION_OPTIONS, "Interpolation", "None")
		End If
		If _onDeletion = DeletionAction.Delete Then
			Settings.SetStrSetting(False, SECTION_OPTIONS, "DeletionAction", "Delete")
		Else
			Settings.SetStrSetting(False, SECTION_OPTIONS, "DeletionAction", "MoveToRecycleBin")
		End If
        If _startTile = TileMode.Vertical Then
            Settings.SetStrSetting(False, SECTION_OPTIONS, "StartTile", "Vertical")
        ElseIf _startTile = TileMode.Horizontal Then
            Settings.SetStrSetting(False, SECTION_OPTIONS, "StartTile", "Horizontal")
        Else
            Settings.SetStrSetting(False, SECTION_OPTIONS, "StartTile", "None")
        End If
        Settings.SetStrSetting(False, SECTION_OPTIONS, "InitialFolderType", InitialFolderType)
        Settings.SetStrSetting(False, SECTION_OPTIONS, "InitialFolder", InitialFolder)
        Settings.SetStrSetting(False, SECTION_OPTIONS, "CopyToInitialFolderType", CopyToInitialFolderType)
        Settings.SetStrSetting(False, SECTION_OPTIONS, "CopyToInitialFolder", CopyToInitialFolder)
        Settings.SetStrSetting(False, SECTION_OPTIONS, "MoveToInitialFolderType", MoveToInitialFolderType)
        Settings.SetStrSetting(False, SECTION_OPTIONS, "MoveToInitialFolder", MoveToInitialFolder)
    End Sub

    ''' <summary>
    ''' The setter resets out-of-range input to the default instead of clamping or throwing: 0 gives
    ''' 10, 100 gives 10, and 99 stays 99.
    ''' </summary>
    Public Shared Property ZoomStep() As Integer
        Get
            Return _zoomStep
        End Get
        Set(ByVal Value As Integer)
            If Value < MIN_ZOOM_STEP Or Value > MAX_ZOOM_STEP Then
                _zoomStep = DEFAULT_ZOOM_STEP
            Else
                _zoomStep = Value
            End If
        End Set
    End Property

	Public Shared Property FullPath() As Boolean
		Get
			Return _fullPath
		End Get
		Set(ByVal value As Boolean)
			_fullPath = value
		End Set
	End Property

	Public Shared Property Interpolation() As InterpolationMode
		Get
			Return _interpolation
		End Get
		Set(ByVal Value As InterpolationMode)
			_interpolation = Value
		End Set
	End Property

	Public Shared Property OnDelete() As DeletionAction
		Get
			Return _onDeletion
		End Get
		Set(ByVal Value As DeletionAction)
			_onDeletion = Value
		End Set
	End Property

	Public Shared Property StartTile() As TileMode
		Get
			Return _startTile
		End Get
		Set(ByVal Value As TileMode)
			_startTile = Value
		End Set
	End Property

    ''' <summary>
    ''' The setter does no validation; only Load checks ids, so an invalid value set at runtime is
    ''' saved as is and corrected on the next Load.
    ''' </summary>
    Public Shared Property InitialFolderType() As String
        Get
            Return _initialFolderType
        End Get
		Set(ByVal Value As String)
			_initialFolderType = Value
		End Set
    End Property

	Public Shared Property InitialFolder() As String
		Get
			Return _initialFolder
		End Get
		Set(ByVal Value As String)
			_initialFolder = Value
		End Set
	End Property

	Public Shared Property CopyToInitialFolderType() As String
		Get
			Return _copyToInitialFolderType
		End Get
		Set(ByVal Value As String)
			_copyToInitialFolderType = Value
		End Set
	End Property


	Public Shared Property CopyToInitialFolder() As String
		Get
			Return _copyToInitialFolder
		End Get
		Set(ByVal Value As String)
			_copyToInitialFolder = Value
		End Set
	End Property

    Public Shared Property MoveToInitialFolderType() As String
        Get
            Return _moveToInitialFolderType
        End Get
        Set(ByVal Value As String)
            _moveToInitialFolderType = Value
        End Set
    End Property
    Public Shared Property MoveToInitialFolder() As String
		Get
			Return _moveToInitialFolder
		End Get
		Set(ByVal Value As String)
			_moveToInitialFolder = Value
		End Set
	End Property

End Class
