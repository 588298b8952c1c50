' Shared application state and helpers: a global database object, the client-or-server mode, an
' icon loader, and a lookup that turns a file or folder ID into its full path through a stored
' procedure. _controlUseAt picks both the icon resource and the log location, so it should be set
' before forms load. objDB must be assigned before GetPath or any form query runs.
Imports DBOperation
Imports System.Globalization
Imports System.Windows.Forms
Imports System.Collections

Public Module MainModule

    Public strUserName, strConnectMode, connectionString, openVaultMainNodeName As String
    Public objDB As clsSQLDBOperation
    ''' <summary>
    ''' Folder the job's attachments are downloaded to before a send (EmailJobConfig); the scheduled
    ''' run (052) sets it.
    ''' </summary>
    Public strDownloadAttachmentPath As String
    Public Cl_En As CultureInfo = New CultureInfo("en-US", True)
    ''' <summary>
    ''' Defaults to Client; switching to Server changes which embedded icon is loaded and where
    ''' errors are logged.
    ''' </summary>
    Public _controlUseAt As UseAt = UseAt.Client
    Public Enum UseAt
        Client
        Server
    End Enum
    Public msgForm As DevExpress.XtraEditors.XtraMessageBox
    Public newImage As System.Drawing.Icon
    ''' <summary>
    ''' Mirrors the top-level EmailFileOpenMode; EDIT takes the value 1 implicitly.
    ''' </summary>
    Public Enum EmailFileOpenMode
        ADD = 0
        EDIT
    End Enum
    Public Sub LoadApplicationIcon(ByVal frm As Form)
        Try
            If _controlUseAt = UseAt.Client Then
                ' The resource name is scoped by MainModule's namespace, so if the icon is not
                ' found the Icon constructor throws and the failure is only logged.
                newImage = New Drawing.Icon(System.Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream(GetType(MainModule), "AppIconClient.ico"))
                frm.Icon = newImage
            Else
                newImage = New Drawing.Icon(System.Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream(GetType(MainModule), "AppIcon.ico"))
                frm.Icon = newImage
            End If


        Catch ex As Exception
            If _controlUseAt = UseAt.Client Then
                GalbeRio.ModMain.WriteLogError(GalbeRio.ModMain.LogLocation.CLIENT, ex)
            Else
                If _controlUseAt = UseAt.Server Then
                    GalbeRio.ModMain.WriteLogError(GalbeRio.ModMain.LogLocation.SERVER, ex)
                End If
            End If
        End Try
    End Sub
    Public Function GetPath(ByVal filefolderid As String, Optional ByVal stateDelete As String = "N") As String
        Dim FieldsName As ArrayList
        Dim FieldsValue As ArrayList
        Try
            FieldsName = New ArrayList
            FieldsValue = New ArrayList
            Dim FieldsType As New ArrayList
            Dim FieldsVarType As ArrayList
            Dim OFieldsName As New ArrayList
            Dim OFieldsLength As ArrayList
            FieldsVarType = New ArrayList
            OFieldsLength = New ArrayList
            Dim OutPut As String
            FieldsName.Add("ID")
            ' Only the first 10 characters are sent, matching the 10-character parameter; an ID
            ' shorter than 10 throws, and the Catch turns that into the error result.
            FieldsValue.Add(filefolderid.Substring(0, 10))
            FieldsType.Add(1) 'Input
            FieldsVarType.Add(SqlDbType.Char)
            OFieldsLength.Add(10)

            FieldsName.Add("STATE")
            FieldsValue.Add(stateDelete)
            FieldsType.Add(1) 'INPUT
            FieldsVarType.Add(SqlDbType.Char)
            OFieldsLength.Add(1)

            OutPut = objDB.storeProcedureScalar("DBO.[ABSOLUTENAMEPATH]", FieldsName, FieldsValue, FieldsType, OFieldsName, FieldsVarType, OFieldsLength)

            Return OutPut
        Catch ex As Exception
            GalbeRio.ModMain.WriteLogServer(ex.ToString())
            ' Returned in place of a path on any failure, so callers can tell it apart from a real
            ' result.
            Return "False>False"
        Finally
            ' Runs on success and failure alike, disposing objDB's shared command object.
            objDB.sqlcmd.Dispose()
            FieldsName = Nothing
            FieldsValue = Nothing
        End Try
    End Function

End Module
