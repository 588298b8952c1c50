' Looks up the network name behind a path's drive letter. UNCPath asks the Windows networking call
' for the connection mapped to the path's first two characters and returns the text written into
' the buffer.
Imports System.Text
Imports System.Data.SqlClient
Imports System.IO

Partial Friend Class frmWatchFolderWizard
    Inherits DevExpress.XtraEditors.XtraForm

    'for networkdrive mapped

#Region "Network Drive According to User"

    ''' <summary>
    ''' These are Windows network status codes, named for comparison with the call's return value.
    ''' </summary>
    Private Const ERROR_BAD_DEVICE As Long = 1200
    Private Const ERROR_CONNECTION_UNAVAIL As Long = 1201
    Private Const ERROR_EXTENDED_ERROR As Long = 1208
    Private Const ERROR_MORE_DATA As Int32 = 234
    Private Const ERROR_NOT_SUPPORTED As Long = 50
    Private Const ERROR_NO_NET_OR_BAD_PATH As Long = 1203
    Private Const ERROR_NO_NETWORK As Long = 1222
    Private Const ERROR_NOT_CONNECTED As Long = 2250

    Function UNCPath(ByVal strPath As String) As String
        Try
            Dim strDrive As String
            Dim strData As StringBuilder
            Dim intLen As Integer
            intLen = 255
            strData = New StringBuilder(intLen)
            ' Only the drive part is sent, so "Z:\Docs" becomes "Z:", and the rest of the path is
            ' not added to the result.
            strDrive = Strings.Left(strPath, 2)

            strDrive = WNetGetConnection(strDrive, strData, intLen)

            Select Case strDrive
                Case ERROR_BAD_DEVICE, ERROR_CONNECTION_UNAVAIL, ERROR_EXTENDED_ERROR, ERROR_MORE_DATA, ERROR_NOT_SUPPORTED, ERROR_NO_NET_OR_BAD_PATH, ERROR_NO_NETWORK, ERROR_NOT_CONNECTED
                Case 0

            End Select

            ' An empty buffer means no connection name came back, so the full path is logged and
            ' an empty string is returned.
            If strData.ToString().Trim <> "" Then
                Return strData.ToString
            Else
                GalbeRio.WriteLogServer("Docs Path is :" & strPath)
                Return strData.ToString
            End If
        Catch ex As Exception
            ' After the message box, the function returns Nothing rather than an empty string.
            MsgBox(ex.ToString)
        End Try
    End Function

#End Region


End Class
