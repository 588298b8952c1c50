' Supplies Outlook with ribbon XML and answers the ribbon callbacks for enabled state, images and
' button clicks. GetCustomUI uses GetResourceText to pick one of three embedded XML resources by
' ribbon ID. Ribbon_Load stores the IRibbonUI so RefreshRibbon can later invalidate it, which
' makes Outlook query the callbacks again. The click handlers gather the selected Explorer items
' or the open Inspector item into an ArrayList and pass it to save methods on Globals.ThisAddIn,
' and a user setting chooses between saving mails with their attachments and saving the items
' alone. Most callbacks catch exceptions, log them through GalbeRio.ModMain and show a message box
' only when show_error is set.
Imports System.IO
Imports Microsoft.Office.Core
Imports Microsoft.Office.Interop
Imports Microsoft.Win32
Imports System.Reflection
Imports JalraVex.MelranexUserSettings
Imports DVImport


<System.Runtime.InteropServices.ComVisible(True)> _
Public Class RibbonManage
    Implements IRibbonExtensibility

    ''' <summary>
    ''' Stays Nothing until Outlook invokes the Ribbon_Load callback, and until then RefreshRibbon
    ''' does nothing.
    ''' </summary>
    Private RibbonDV As IRibbonUI
    Public MyTag As String

    ''' <summary>
    ''' Outlook calls this once per ribbon ID. For any ID other than the three handled, and after an
    ''' exception, the function falls through and returns Nothing, so no custom XML is supplied for
    ''' that ribbon.
    ''' </summary>
    Public Function GetCustomUI(ByVal ribbonID As String) As String Implements IRibbonExtensibility.GetCustomUI
        Dim xml As String
        Try

            ' The null-conditional ?. yields Nothing when the key is absent, so a missing registry
            ' key does not throw here.
            Using verKey As RegistryKey = Registry.ClassesRoot.OpenSubKey("WORD.APPLICATION\CURVER")
                Dim objVersion As String = CStr(verKey?.GetValue(""))
            End Using

            ' GetResourceText matches names case-insensitively, so these names need not match the
            ' manifest casing exactly.
            If ribbonID = "Microsoft.Outlook.Explorer" Then
                xml = GetResourceText("DVSBOutlook07.RibbonExplorer.xml")
                Return xml
            ElseIf ribbonID = "Microsoft.Outlook.Mail.Compose" Then
                xml = GetResourceText("DVSBOutlook07.RibbonCompose.xml")
                Return xml
            ElseIf ribbonID = "Microsoft.Outlook.Mail.Read" Then
                xml = GetResourceText("DVSBOutlook07.RibbonRead.xml")
                Return xml
            End If
        Catch ex As Exception
            GalbeRio.ModMain.WriteLog(ex.ToString)
            If GalbeRio.ModMain.show_error Then
                MsgBox(ex.ToString)
            End If

        End Try
    End Function


    ''' <summary>
    ''' Ribbon onLoad callback; keeps the IRibbonUI handle for later invalidation.
    ''' </summary>
    Public Sub Ribbon_Load(ByVal ribbonUI As IRibbonUI)
        RibbonDV = ribbonUI
    End Sub

    ''' <summary>
    ''' getEnabled callback. Each Exit Function, each unrecognised control ID and each caught
    ''' exception returns the Boolean default, False, so the control is disabled in all of those
    ''' cases.
    ''' </summary>
    Public Function FunEnableDisble(control As IRibbonControl) As Boolean

        Try
            If control.Id = "BtnSaveMail" Then
                Return True

            ElseIf control.Id = "BtnSaveAttachment" Then
                ' The attachment button needs both an explorer and an inspector. If the
                ' inspector's current item is not a MailItem, the CType cast throws, the Catch
                ' logs it and the button ends up disabled.
                If Globals.ThisAddIn.currentExplorer Is Nothing OrElse Globals.ThisAddIn.mailInspector Is Nothing Then
                    Exit Function
                ElseIf CType(Globals.ThisAddIn.mailInspector.CurrentItem, Outlook.MailItem).Attachments.Count > 0 Then
                    Return True
                Else
                    Return False
                End If
            ElseIf control.Id = "cmdSaveMailTab" Then
                If Globals.ThisAddIn.currentExplorer Is Nothing Then
                    Exit Function
                ElseIf Globals.ThisAddIn.currentExplorer.Selection.Count > 0 Then
                    Return True
                Else
                    Return False
                End If
            ElseIf control.Id = "cmdSaveAttachmentTab" Then
                If Globals.ThisAddIn.currentExplorer Is Nothing Then
                    Exit Function
                ElseIf Globals.ThisAddIn.currentExplorer.Selection.Count > 0 Then
                    ' Only the first selected item is type-checked. For example, a selection of a
                    ' meeting followed by a mail with 2 attachments returns False before the loop
                    ' runs.
                    If Not (TypeOf Globals.ThisAddIn.currentExplorer.Selection(1) Is Outlook.MailItem) Then
                        Return False
                    End If
                    ' Selection is a 1-based COM collection. The loop enables the control as soon
                    ' as any selected mail has one or more attachments; TryCast skips non-mail
                    ' items rather than throwing.
                    For i As Integer = 1 To Globals.ThisAddIn.currentExplorer.Selection.Count

                        Dim lMail As Outlook.MailItem = TryCast(Globals.ThisAddIn.currentExplorer.Selection(i), Outlook.MailItem)
                        If lMail IsNot Nothing AndAlso lMail.Attachments.Count > 0 Then
                            Return True
                        End If
                    Next
                    Return False
                Else
                    Return False
                End If

            ElseIf control.Id = "cmdOptionTab" Then
                Return True
            End If
        Catch ex As Exception
            GalbeRio.ModMain.WriteLog(ex.ToString)
            If GalbeRio.ModMain.show_error Then
                MsgBox(ex.ToString)
            End If
        End Try

    End Function

    ''' <summary>
    ''' Invalidate makes Outlook re-run getEnabled and getImage for every control, so buttons
    ''' reflect the current selection.
    ''' </summary>
    Sub RefreshRibbon()
        If RibbonDV Is Nothing = False Then
            RibbonDV.Invalidate()
        End If
    End Sub

    ''' <summary>
    ''' getImage callback. It returns a new Bitmap copy of the resource on each call, and Nothing
    ''' for unlisted IDs or on error.
    ''' </summary>
    Function GetCustomImageDVSB(control As IRibbonControl) As Bitmap

        Try
            Select Case control.Id
                Case "DVSBGroup"
                    Return New Bitmap(My.Resources.Save2DV)
                Case "cmdSaveMailTab"
                    Return New Bitmap(My.Resources.Save2DV)
                Case "BtnSaveMail"
                    Return New Bitmap(My.Resources.Save2DV)
                Case "cmdSaveAttachmentTab"
                    Return New Bitmap(My.Resources.DVAttachment_FromOutlook)
                Case "BtnSaveAttachment"
                    Return New Bitmap(My.Resources.DVAttachment_FromOutlook)
                Case "btnAttachfile"
                    Return New Bitmap(My.Resources.DVAttachment_FromOutlook)
                Case "cmdOptionTab"
                    Return New Bitmap(My.Resources.Options)
                Case "menu"
                    Return New Bitmap(My.Resources.Save2DV)
                Case "MyContextMenuAttachments"
                    Return New Bitmap(My.Resources.DVAttachment_FromOutlook)
            End Select
        Catch ex As Exception
            GalbeRio.ModMain.WriteLog(ex.ToString)
            If GalbeRio.ModMain.show_error Then
                MsgBox(ex.ToString)
            End If
        End Try

    End Function


    ''' <summary>
    ''' Scans the assembly's manifest resource names with a case-insensitive comparison and reads
    ''' the first match as text. It returns Nothing when no name matches or when reading fails.
    ''' </summary>
    Private Shared Function GetResourceText(ByVal resourceName As String) As String
        Try
            Dim asm As Assembly = Assembly.GetExecutingAssembly()
            Dim resourceNames() As String = asm.GetManifestResourceNames()
            For i As Integer = 0 To resourceNames.Length - 1
                If String.Compare(resourceName, resourceNames(i), StringComparison.OrdinalIgnoreCase) = 0 Then
                    ' Using disposes the reader, which also closes the resource stream.
                    Using resourceReader As StreamReader = New StreamReader(asm.GetManifestResourceStream(resourceNames(i)))
                        If resourceReader IsNot Nothing Then
                            Return resourceReader.ReadToEnd()
                        End If
                    End Using
                End If
            Next i
            Return Nothing
        Catch ex As Exception
            GalbeRio.ModMain.WriteLog(ex.ToString)
            If GalbeRio.ModMain.show_error Then
                MsgBox(ex.ToString)
            End If
        End Try

    End Function

    ''' <summary>
    ''' Collects every item selected in the active explorer, whatever its type. When the
    ''' PK_ArchiveAttachment setting is on, the items go to SaveEmailsandAttachments, otherwise to
    ''' SaveItemsToMelranex.
    ''' </summary>
    Public Sub OnSaveMailExplorer(ByVal control As IRibbonControl)
        Dim lArray As ArrayList
        Try
            lArray = New ArrayList()

            ' The setting's value is converted implicitly to Boolean to choose the branch.
            If objUserDefaults.GetTagCodeValue(UserSettings.UserProperty.PK_ArchiveAttachment, Nothing) Then
                ' Reads Application.ActiveExplorer on each iteration, not currentExplorer, which
                ' the getEnabled callback checks instead.
                For i As Integer = 1 To Globals.ThisAddIn.Application.ActiveExplorer().Selection.Count
                    lArray.Add(Globals.ThisAddIn.Application.ActiveExplorer().Selection(i))
                Next
                Globals.ThisAddIn.SaveEmailsandAttachments(lArray)
            Else
                For i As Integer = 1 To Globals.ThisAddIn.Application.ActiveExplorer().Selection.Count
                    lArray.Add(Globals.ThisAddIn.Application.ActiveExplorer().Selection(i))
                Next
                Globals.ThisAddIn.SaveItemsToMelranex(lArray)
            End If

        Catch ex As Exception
            GalbeRio.ModMain.WriteLog(ex.ToString)
            If GalbeRio.ModMain.show_error Then
                MsgBox(ex.ToString)
            End If
        Finally
            ' Runs on both success and failure to drop the list reference.
            lArray = Nothing
        End Try

    End Sub

    ''' <summary>
    ''' Passes all selected items, of any type, to SaveAttachmentToMelranex.
    ''' </summary>
    Public Sub OnSaveAttachmentExplorer(ByVal control As IRibbonControl)
        Dim lContext = control.Context
        Try

            Dim lArray As New ArrayList

            For i As Integer = 1 To Globals.ThisAddIn.Application.ActiveExplorer().Selection.Count
                lArray.Add(Globals.ThisAddIn.Application.ActiveExplorer().Selection(i))
            Next

            Globals.ThisAddIn.SaveAttachmentToMelranex(lArray)

        Catch ex As Exception
            GalbeRio.ModMain.WriteLog(ex.ToString)
            If GalbeRio.ModMain.show_error Then
                MsgBox(ex.ToString)
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Reading-window counterpart of OnSaveMailExplorer. It wraps the single item open in the
    ''' active inspector in a one-element list and applies the same setting-based choice.
    ''' </summary>
    Public Sub OnSaveMailRead(ByVal control As IRibbonControl)
        Dim lArray As New ArrayList

        Try
            If objUserDefaults.GetTagCodeValue(UserSettings.UserProperty.PK_ArchiveAttachment, Nothing) Then
                lArray.Add(Globals.ThisAddIn.Application.ActiveInspector.CurrentItem)
                Globals.ThisAddIn.SaveEmailsandAttachments(lArray)
            Else
                lArray.Add(Globals.ThisAddIn.Application.ActiveInspector.CurrentItem)
                Globals.ThisAddIn.SaveItemsToMelranex(lArray)
            End If

        Catch ex As Exception
            GalbeRio.ModMain.WriteLog(ex.ToString)
            If GalbeRio.ModMain.show_error Then
                MsgBox(ex.ToString)
            End If
        Finally
            lArray = Nothing
        End Try

    End Sub

    ''' <summary>
    ''' Sends only the active inspector's current item to SaveAttachmentToMelranex.
    ''' </summary>
    Public Sub OnSaveAttachmentRead(ByVal control As IRibbonControl)
        Try
            Dim lArray As New ArrayList

            lArray.Add(Globals.ThisAddIn.Application.ActiveInspector.CurrentItem)
            Globals.ThisAddIn.SaveAttachmentToMelranex(lArray)
        Catch ex As Exception
            GalbeRio.ModMain.WriteLog(ex.ToString)
            If GalbeRio.ModMain.show_error Then
                MsgBox(ex.ToString)
            End If
        End Try

    End Sub


    Public Sub AttachFilesCompose(ByVal control As IRibbonControl)

        Try
            ' Calls the attach routine with an empty string argument.
            Globals.ThisAddIn.AttchFileFromMelranex("")

        Catch ex As Exception
            GalbeRio.ModMain.WriteLog(ex.ToString)
            If GalbeRio.ModMain.show_error Then
                MsgBox(ex.ToString)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Opens the options dialog modally, and only when check_DV_Before returns True. Errors here go
    ''' to WriteLogServer rather than WriteLog.
    ''' </summary>
    Public Sub optionForm(ByVal control As IRibbonControl)
        Try
            If Not check_DV_Before() Then Exit Sub
            Using f As New frmOption
                f.ShowDialog()
            End Using
        Catch ex As Exception
            GalbeRio.ModMain.WriteLogServer(ex.ToString)
            If GalbeRio.ModMain.show_error Then
                MsgBox(ex.ToString)
            End If
        End Try

    End Sub

    Public Sub OnSaveContextMenuAttachmentExplorer(ByVal control As IRibbonControl)
        ' The context is an AttachmentSelection only for the attachment context menu. TryCast
        ' yields Nothing otherwise, and the Count read inside the Try then throws and is logged.
        Dim lAttachmentSelection As Outlook.AttachmentSelection = TryCast(control.Context, Outlook.AttachmentSelection)
        Try
            Dim lArray As New ArrayList
            Dim count As Integer = lAttachmentSelection.Count

            For i As Integer = 1 To count
                ' Only file names are collected, not the attachment objects, using the 1-based
                ' indexing of the COM selection.
                lArray.Add(lAttachmentSelection(i).FileName)
            Next


            ' The owning mail comes from the explorer's first selected item, not from the
            ' attachment selection. If that item is not a MailItem, CType throws and the Catch
            ' handles it.
            Globals.ThisAddIn.SaveContextAttachmentToMelranex(lArray, CType(Globals.ThisAddIn.Application.ActiveExplorer().Selection(1), Outlook.MailItem))

        Catch ex As Exception
            GalbeRio.ModMain.WriteLog(ex.ToString)
            If GalbeRio.ModMain.show_error Then
                MsgBox(ex.ToString)
            End If
        End Try
    End Sub
End Class
