''' <summary>
''' Three opening modes, ADD, EDIT and COPY, numbered 0 through 2.
''' </summary>
Public Enum FileOpenMode
    ADD = 0
    EDIT = 1
    COPY = 2
End Enum
