Imports System.Collections
Imports DevExpress.XtraEditors
Imports JalraVex
Imports DevExpress.Data.Filtering
Imports GalbeRio.ModMain
Imports System.Drawing
Imports System.Windows.Forms

Module mainModule
    Public Enum UseAt
        Client = 0
        Server = 1
    End Enum
    ''' <summary>
    ''' Chooses whether the form error handlers log to the client or the server. Client unless
    ''' changed.
    ''' </summary>
    Public _controlUseAt As UseAt = UseAt.Client
    Public objDB As DBOperation.clsSQLDBOperation
    Public arrParam As ArrayList
    Public arrValue As ArrayList
    Public newImage As System.Drawing.Icon
End Module
