' Sends a single file to the Recycle Bin through the shell's SHFileOperation. A nonzero result
' becomes an ApplicationException whose text comes from the system message table via
' FormatMessage.
Imports System.Runtime.InteropServices
Imports System.Text

Module SystemAPI

    Private Declare Function SHFileOperation Lib "shell32.dll" Alias "SHFileOperation" (ByRef FileOp As FileOperationStruct) As Integer
    Private Declare Function FormatMessage Lib "kernel32.dll" Alias "FormatMessageA" (ByVal dwFlags As Integer, ByVal lpSource As Integer, ByVal dwMessageId As Integer, ByVal dwLanguageId As Integer, _
        ByVal lpBuffer As StringBuilder, ByVal nSize As Integer, ByVal Arguments As Integer) As Integer

    Private Structure FileOperationStruct
        Public hwnd As Integer
        Public wFunc As Integer
        Public pFrom As String
        Public pTo As String
        Public fFlags As Integer
        Public fAnyOperationsAborted As Boolean
        Public hNameMappings As String
        Public lpszProgressTitle As String
    End Structure

    <System.Flags()> Private Enum FormatMessageFlag
        FORMAT_MESSAGE_IGNORE_INSERTS = &H200
        FORMAT_MESSAGE_FROM_SYSTEM = &H1000
    End Enum

    ''' <summary>
    ''' pFrom is a list of paths that must end with two null characters. wFunc 3 is delete, and the
    ''' flags &amp;H450 combine allow-undo, no-confirmation and no-error-UI, so no dialogs appear
    ''' and the file stays recoverable. A zero hwnd means there is no owner window.
    ''' </summary>
    Public Sub DeleteFileWithUndo(ByVal path As String)
        Dim FileOp As New FileOperationStruct
        FileOp.fAnyOperationsAborted = True
        FileOp.fFlags = &H450
        FileOp.hNameMappings = ""
        FileOp.hwnd = 0
        FileOp.lpszProgressTitle = ""
        FileOp.pFrom = path + vbNullChar + vbNullChar
        FileOp.pTo = ""
        FileOp.wFunc = 3
        Dim ret As Integer
        ret = SHFileOperation(FileOp)

        If ret <> 0 Then
            Dim we As Integer = ret
            If we <> 0 Then
                ' When the system has no text for the code, the message is empty and a generic
                ' message with the number is used instead. Trim removes the line break that system
                ' messages end with.
                Dim MessageString As String = GetWin32ErrorMessage(we)
                If MessageString.Length > 0 Then
                    Throw New ApplicationException(MessageString.Trim() & " (system error " & we & ")")
                Else
                    Throw New ApplicationException("Error deleting file (system error " & we & ").")
                End If
            Else
                Throw New ApplicationException("Error deleting file.")
            End If
        End If
    End Sub

    ''' <summary>
    ''' The buffer capacity and nSize are both 2048 characters, and a zero language id lets the
    ''' system choose the language.
    ''' </summary>
    Private Function GetWin32ErrorMessage(ByVal Win32Error As Integer) As String
        Const MAX_MSG_LEN As Integer = 2048
        Dim MessageString As New StringBuilder(MAX_MSG_LEN)
        FormatMessage(FormatMessageFlag.FORMAT_MESSAGE_FROM_SYSTEM Or FormatMessageFlag.FORMAT_MESSAGE_IGNORE_INSERTS, _
            Nothing, Win32Error, Nothing, MessageString, MAX_MSG_LEN, Nothing)
        Return MessageString.ToString
    End Function

End Module
