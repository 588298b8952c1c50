''' <summary>
''' Mode passed to SaveJob: ADD (0) for a new job, EDIT (1) for an existing one.
''' </summary>
Public Enum EmailFileOpenMode
    ADD = 0
    EDIT = 1
End Enum
