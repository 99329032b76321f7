' Defines the three ways a session can pick its starting folder, each an id paired with display
' text. InitComboBox builds a new list of the three entries and binds it to a combo box, which
' shows Description and returns Id as the selected value. IsValidId checks a stored id string
' against the same three constants.
Imports System.Windows.Forms

'=========================================================================='
'
' File:		InitialFolderType.vb
' Location:	MultImage (Visual Basic .Net)
' Description:	Initial folder type
' Version:	2005.03.30.
'
'=========================================================================='

Public Class InitialFolderType
    Public Const LAST_USED_ID = "LastUsed"
    Public Const START_WITH_ID = "StartWith"
    Public Const ALWAYS_ID = "Always"
    Public Const LAST_USED_DESCRIPTION = "Last used"
    Public Const START_WITH_DESCRIPTION = "Start session with..."
    Public Const ALWAYS_DESCRIPTION = "Always..."

    ' private
    Dim _id, _description As String

    ' constructor
    Public Sub New(ByVal id As String, ByVal description As String)
        _id = id
        _description = description
    End Sub

    ' interface
    Public ReadOnly Property Id()
        Get
            ' A Nothing or empty id both come back as "", so callers never get Nothing. The
            ' property has no declared type, so it returns Object.
            If _id Is Nothing Then
                Return ""
            Else
                If _id.Length > 0 Then
                    Return _id
                Else
                    Return ""
                End If
            End If
        End Get
    End Property

    Public ReadOnly Property Description() As String
        Get
            Return _description
        End Get
    End Property

    Public Shared Sub InitComboBox(ByRef combo As ComboBox)
        Dim folders As New ArrayList
        folders.Add(New InitialFolderType(LAST_USED_ID, LAST_USED_DESCRIPTION))
        folders.Add(New InitialFolderType(START_WITH_ID, START_WITH_DESCRIPTION))
        folders.Add(New InitialFolderType(ALWAYS_ID, ALWAYS_DESCRIPTION))
        ' The bound items stay separate from the constants, so each call gives the combo its own
        ' list.
        combo.DataSource = folders
        combo.DisplayMember = "Description"
        ' Binding finds the members by name, so renaming the Id or Description properties breaks
        ' the combo without a compile error.
        combo.ValueMember = "Id"
    End Sub

    Public Shared Function IsValidId(ByVal id As String) As Boolean
        ' The check matches only the three exact constants, so any other string, including "",
        ' returns False.
        If id = LAST_USED_ID Then Return True
        If id = START_WITH_ID Then Return True
        If id = ALWAYS_ID Then Return True
        Return False
    End Function
End Class
