''' <summary>
''' Names what a setting can cover: files only, folders only, or both.
''' </summary>
Public Enum ApplyTo
    FileOnly = 0
    FolderOnly = 1
    FilesAndFolders = 2
End Enum
