''' <summary>
''' Two-way choice, Before (0) or After (1), used by SendEmailDuration.
''' </summary>
Public Enum EmailDuration
    Before = 0
    After = 1
End Enum
