' Module-wide state and two helpers: a shared database object, parameter lists and a flag
' (_controlUseAt) that picks whether errors are logged at the client or server location. GetPath
' asks the stored procedure ABSOLUTENAMEPATH for a path, given an id and a state flag.
' GetStringOccurance counts matches of a substring. Both log any exception according to
' _controlUseAt and return a sentinel instead of throwing. objDB must be assigned before GetPath
' runs, since both its call and its Finally block use it.
Imports DBOperation
Imports GalbeRio.ModMain

Public Module mainModule
    Public objDB As clsSQLDBOperation
    Public arrParam As ArrayList
    Public arrValue As ArrayList
    Public _controlUseAt As UseAt = UseAt.Client '0 Use at Client
    Public Enum UseAt
        Client = 0
        Server = 1
    End Enum
    Public newImage As Icon
    Public Function GetPath(filefolderid As String, Optional stateDelete As String = "N") As String
        Dim arrparameter = New ArrayList
        Dim arrValue = New ArrayList
        Dim arrOutputName = New ArrayList
        Dim arrOutputValue = New ArrayList
        Dim arrOutputType = New ArrayList()
        Dim arrOutputLenght = New ArrayList()
        Try


            arrparameter.Add("ID")
            ' Only the first ten characters are sent as ID, so a shorter id throws here and the
            ' function returns "False>False".
            arrValue.Add(filefolderid.Substring(0, 10))
            ' Each parameter adds one entry to the type, SQL type and length lists, in the same
            ' order as its name, so index n describes parameter n.
            arrOutputType.Add(1)
            arrOutputLenght.Add(SqlDbType.Char)
            arrOutputValue.Add(10)
            arrparameter.Add("STATE")
            arrValue.Add(stateDelete)
            arrOutputType.Add(1)
            arrOutputLenght.Add(SqlDbType.Char)
            arrOutputValue.Add(1)
            Return CStr(objDB.storeProcedureScalar(NameObject:="DBO.[ABSOLUTENAMEPATH]",
                                            namesParameter:=arrparameter,
                                            valuesParameter:=arrValue,
                                            sTypes:=arrOutputType,
                                            nameOutput:=arrOutputName,
                                            sQLDbType:=arrOutputLenght,
                                            sLenght:=arrOutputValue))


        Catch ex As Exception
            Select Case _controlUseAt
                Case UseAt.Client
                    WriteLogError(LogLocation.Client, ex)
                Case UseAt.Server
                    WriteLogError(LogLocation.Server, ex)
            End Select
            ' Callers see this fixed string, not an exception, when the lookup fails.
            Return "False>False"
        Finally
            ' Runs after either return, so the command is disposed on success and on failure.
            objDB.sqlcmd.Dispose()
            arrparameter = Nothing
            arrValue = Nothing
        End Try
    End Function

    Public Function GetStringOccurance(compString As String, compwith As String) As Int16
        Dim iString As Int16 = 0
        Dim iOccurance As Int16 = 0
        Try
            ' Matches do not overlap: "aaaa" with "aa" gives 2, because the search resumes after
            ' each whole match.
            Do While Not compString.IndexOf(compwith, iString) = -1

                iString = compString.IndexOf(compwith, iString)
                If iString >= 0 Then
                    iOccurance += 1
                    iString = iString + compwith.Length
                End If
            Loop
            ' An empty compwith never moves the position, so the count overflows Int16 and -1 is
            ' returned.
            Return iOccurance
        Catch ex As Exception
            Select Case _controlUseAt
                Case UseAt.Client
                    WriteLogError(LogLocation.Client, ex)
                Case UseAt.Server
                    WriteLogError(LogLocation.Server, ex)
            End Select
            Return -1
        End Try
    End Function

End Module
