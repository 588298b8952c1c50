''' <summary>
''' Option sets for email job settings: target kind, AM or PM, before or after, add or edit, and
''' interval unit.
''' </summary>
Public Enum ApplyTo
    FileOnly = 0
    FolderOnly = 1
    FilesAndFolders = 2
End Enum

Public Enum DayTimeformat
    AM = 0
    PM = 1
End Enum

Public Enum EmailDuration
    Before = 0
    After = 1
End Enum

Public Enum EmailFileOpenMode
    ADD = 0
    EDIT = 1
End Enum

Public Enum EmailInterval
    Days = 0
    Weeks = 1
    Months = 2
End Enum
