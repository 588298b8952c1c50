''' <summary>
''' What the workbook's dvStamp custom property says of the footer stamp (checkifFooterAlreadyadded): none yet, added,
''' or disabled by the user.
''' </summary>
Public Enum footerstatus
    notexist
    exists
    disable
End Enum
