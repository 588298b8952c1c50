' Shared state and helpers for the Outlook add-in. The module keeps the Outlook application
' object, the user settings, hashtables of checked-out and open documents and an ignore list. Its
' helpers make item names usable as file names, pick a save extension for mail items, add or
' remove hashtable entries only when that changes something, and check that the client process is
' running before work goes on. Caught errors are written with WriteLog, except in the two
' hashtable helpers, and are shown in a message box only when show_error is set.
Imports System.Data.SqlClient
Imports Microsoft.Office.Interop.Outlook
Imports JalraVex.MelranexUserSettings
Imports GalbeRio.ModMain
Module ModMain

    Public Const MELRANEX_IDENTITY_SB As String = "MELRANEX_IDENTITY_SMB_V5.7"
    Public Const DVSB_MESSAGEFROM As String = "MELRANEX_TO_OUTLOOK"
    Public WithEvents objApplication As Microsoft.Office.Interop.Outlook.Application
    Public appVersion As Double
    Public objUserDefaults As UserSettings

    ''' <summary>
    ''' Both tables map a string key to a string value and are meant to be changed through
    ''' AddHashTableData and RemoveHashTableData below.
    ''' </summary>
    Public ArrCheckOutDocument As New Hashtable
    Public ArrOpenDocument As New Hashtable

    Public blnAttachent As Boolean
    Public dtIgnoreList As DataTable
    Public struserid As String
    ''' <summary>
    ''' Swaps characters that Windows forbids in file names: most become "-" or a space, and ":"
    ''' becomes ";". For example, "Re: a/b?" becomes "Re; a-b ". Names over 100 characters are cut
    ''' to 100 and get "..." added, so they end up 103 long. In VB, Nothing = "" is True, so Nothing
    ''' is handed back unchanged.
    ''' </summary>
    Public Function changeString(ByVal strName As String) As String
        Try
            If strName = "" Then Return strName
            strName = Replace(strName, "\", "-")
            strName = Replace(strName, "/", "-")
            strName = Replace(strName, ":", ";")
            strName = Replace(strName, "*", "-")
            strName = Replace(strName, "?", " ")
            strName = Replace(strName, "<", " ")
            strName = Replace(strName, ">", " ")
            strName = Replace(strName, "|", " ")
            strName = Replace(strName, Chr(34), " ")
            ' Tabs are matched with a regex because the Replace calls above handle only literal
            ' characters.
            strName = Text.RegularExpressions.Regex.Replace(strName, "\t", " ")
            If strName.Length > 100 Then
                Return strName.Substring(0, 100) + "..."
            Else
                Return strName
            End If

        Catch ex As System.Exception
            WriteLog(ex.ToString)
            If show_error = True Then MsgBox(ex.ToString)
        End Try
    End Function

    ''' <summary>
    ''' Only a MailItem gets "*.msg". Any other item leaves the function without a Return, so the
    ''' caller gets Nothing.
    ''' </summary>
    Public Function getExtensionString(ByVal selectedItem As Object) As String
        Try
            If TypeOf selectedItem Is MailItem Then
                Return "*.msg"
            End If

        Catch ex As System.Exception
            WriteLog(ex.ToString)
            If show_error = True Then MsgBox(ex.ToString)
        End Try
    End Function
    Private Function nameLengthProblemSolver(ByVal strToChkNModify As String) As String
        Try
            ' Anything of 213 characters or more is cut to exactly 212.
            If strToChkNModify.Length >= 213 Then
                strToChkNModify = strToChkNModify.Substring(0, 212)
            End If
            Return strToChkNModify
        Catch ex As System.Exception
            WriteLog(ex.ToString)
            If show_error = True Then MsgBox(ex.ToString)
        End Try
    End Function
    ''' <summary>
    ''' The first value stored for a key wins, and a later add for the same key is ignored.
    ''' Hashtable.Item returns Nothing for a missing key rather than throwing.
    ''' </summary>
    Public Sub AddHashTableData(ByRef hashTbl As Hashtable, ByVal StrKet As String, ByVal strVal As String)
        Try
            If hashTbl.Item(StrKet) Is Nothing Then
                hashTbl.Item(StrKet) = strVal
            End If
        Catch ex As System.Exception
            If show_error = True Then MsgBox(ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' Removes the key only if it is present. The check lets a Nothing value be treated as absent.
    ''' </summary>
    Public Sub RemoveHashTableData(ByRef hashTbl As Hashtable, ByVal StrKet As String)
        Try
            If hashTbl.Item(StrKet) IsNot Nothing Then
                hashTbl.Remove(StrKet)
            End If
        Catch ex As System.Exception
            If show_error = True Then MsgBox(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Shows a warning only when the client is not running and never tries to start it.
    ''' </summary>
    Public Function check_DV_Before() As Boolean

        Try
            If Check_MelraNexRunning() = False Then
                MessageBox.Show(String.Format(My.Resources.Resources.msg1, strDVTitleLongClient), strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Return False
            End If
            Return True
        Catch ex As System.Exception
            WriteLog(ex.ToString)
            If show_error = True Then MsgBox(ex.ToString)
        End Try
    End Function
    Public Function check_DV_BeforeWait() As Boolean

        Try
            Dim Response As DialogResult
            If Check_MelraNexRunning() = False Then
                Response = MessageBox.Show(String.Format(My.Resources.Resources.msg1 & " " & My.Resources.Resources.msg4, strDVTitleLongClient), strDVTitleClient, MessageBoxButtons.RetryCancel, MessageBoxIcon.Warning)
                ' On Retry, the code starts dvClient.exe from the AppPath value in the registry
                ' and then calls itself to check again. This repeats the prompt until the process
                ' is found or the user cancels. Process.Start does not wait for the client to come
                ' up, so the first recheck may still fail. If the registry key is missing, the
                ' error is logged and the prompt simply appears again.
                If Response = DialogResult.Retry Then
                    Try
                        System.Diagnostics.Process.Start(Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\Melranex\DVSB", False).GetValue("AppPath") & "\dvClient.exe")

                    Catch ex As System.Exception
                        WriteLog(ex.ToString)
                        If show_error = True Then MsgBox(ex.ToString)
                    End Try

                    If check_DV_BeforeWait() = False Then Return False
                    Return True
                Else
                    Return False
                End If
            Else
                Return True
            End If


        Catch ex As System.Exception
            WriteLog(ex.ToString)
            If show_error = True Then MsgBox(ex.ToString)
        End Try
    End Function


    ''' <summary>Whether the user is an administrator (the ISADMINUSER function 009's session asks too).</summary>
    Public Function IsUserAdmin(ByVal strUser As String) As Boolean
        Return CBool(DVImport.MainModule.objDB.storeProcedureScalar("DBO.ISADMINUSER", New ArrayList From {"UID"}, New ArrayList From {strUser}))
    End Function

End Module
