''' <summary>
''' Module-level, so all code in the namespace shares one instance, Nothing until assigned (as 022's).
''' </summary>
Module mainMod
    Public objDB As DBOperation.clsSQLDBOperation
End Module
