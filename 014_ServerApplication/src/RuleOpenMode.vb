''' <summary>
''' Two opening modes for a rule: ADD (0) or EDIT (1).
''' </summary>
Public Enum RuleOpenMode
    ADD = 0
    EDIT = 1
End Enum
