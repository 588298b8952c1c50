''' <summary>
''' Marks a clock time as before noon (AM) or after (PM).
''' </summary>
Public Enum DayTimeformat
    AM = 0
    PM = 1
End Enum
