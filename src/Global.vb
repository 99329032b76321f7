''' <summary>
''' Shared mutable strings, each starting empty, visible program-wide through this module.
''' </summary>
Module [Global]
    Public lastUsedFolderInSession As String = ""
    Public lastUsedCopyToFolderInSession As String = ""
    Public lastUsedMoveToFolderInSession As String = ""
End Module
