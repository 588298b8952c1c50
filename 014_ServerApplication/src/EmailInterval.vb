''' <summary>
''' Unit for SendEmailInterval: Days, Weeks or Months, numbered from zero.
''' </summary>
Public Enum EmailInterval
    Days = 0
    Weeks = 1
    Months = 2
End Enum
