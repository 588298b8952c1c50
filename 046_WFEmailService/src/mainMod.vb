''' <summary>
''' State shared by the background jobs: the connection string OnStart builds from the registry.
''' </summary>
Module mainMod
    Public connectionString As String
End Module
