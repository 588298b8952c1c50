' Creates a hidden native window captioned MELRANEX_TO_POWERPOINT and turns pipe-delimited status
' messages into changes in the running PowerPoint add-in. ReceiveIPCMessage splits each message on
' "|", picks a branch by its prefix (DVSV, DVCI, DVUC, DVCO or DVVF) and reads fields by fixed
' position, so a message with too few fields raises an index error. Each branch sets the shared
' IsbtnXxx_enabled flags and updates the shared tables ArrCheckOutDocument, ArrOpenDocument or
' HashOpenDocuments. Some branches also save, open, close or delete presentations. The window
' lives from the constructor until Dispose.
Imports System.Security
Imports System.Security.Permissions
Imports DVImport
Imports DVImport.MainModule
Imports DBOperation
Imports JalraVex
Imports Microsoft.Office.Core
Imports PowerPoint = Microsoft.Office.Interop.PowerPoint
Imports System.Runtime.InteropServices
Imports System.IO
Imports GalbeRio
Imports GalbeRio.ModMain


#Region "class"
Public Class clsReceiveIPC : Inherits NativeWindow : Implements IDisposable
    Private extenTion As String = "tmp"
    Private sendPath As String = ""
    Private idpath As String
    Private arrMessage() As String
    Private Const WM_COPYDATA As Integer = &H4A
    Private Const WM_CLOSE As Integer = &H10
    Private Const WM_DESTROY As Integer = &H2

    ''' <summary>
    ''' Mirrors the Win32 COPYDATASTRUCT layout (a pointer-sized value, a byte count, then a pointer
    ''' to the data) used by WM_COPYDATA payloads.
    ''' </summary>
    Private Structure CopyData
        Public dwData As IntPtr
        Public cbData As Integer
        Public lpData As IntPtr
    End Structure
    Public Sub Dispose() Implements IDisposable.Dispose
        ' DestroyHandle resets Handle to zero, so a second Dispose call skips the destroy.
        If Not Me.Handle.Equals(IntPtr.Zero) Then
            Me.DestroyHandle()
        End If
    End Sub

    Public Sub New()
        ReleaseHandle()
        ' Only the caption is set. The default Style of zero lacks WS_VISIBLE, so the window is
        ' never shown.
        Dim Params As New CreateParams

        Params.Caption = "MELRANEX_TO_POWERPOINT"
        Me.CreateHandle(Params)
    End Sub

    Public Sub ReceiveIPCMessage(ByVal message As String)
        If (message.StartsWith("DVSV|")) Then
            ' Fields: 1 is the presentation's current full name, 2 is the new path, 3 is the value
            ' stored against it, and 4 must be "1" to act.
            arrMessage = message.Split("|")

            If arrMessage(4) = "1" Then
                For Each pp As PowerPoint.Presentation In Globals.ThisAddin.Application.Presentations
                    ' This comparison is case-sensitive, unlike the upper-cased comparisons in the
                    ' DVCO and DVVF branches.
                    If arrMessage(1) = Globals.ThisAddin.Application.Presentations(pp.Name).FullName Then
                        If arrMessage(2) <> "" Then
                            Dim strDirectoryPath As String
                            strDirectoryPath = System.IO.Path.GetDirectoryName(arrMessage(2))
                            ' CreateDirectory builds every missing folder on the path and does
                            ' nothing if it exists, so SaveAs does not fail on a missing folder.
                            System.IO.Directory.CreateDirectory(strDirectoryPath)
                            Globals.ThisAddin.Application.Presentations(pp.Name).SaveAs(arrMessage(2).ToString)
                        End If

                        ' Records the saved path, with RemovePeriodFromFolderName applied, against
                        ' field 3, so the new path is listed as checked out.
                        If arrMessage(2) <> "" Then AddHashTableData(ArrCheckOutDocument, GalbeRio.ModMain.RemovePeriodFromFolderName(arrMessage(2).ToString), arrMessage(3))
                        IsbtnSave_enabled = False
                        IsbtnCheckin_enabled = True
                        IsbtnCheckout_enabled = False
                        IsbtnView_enabled = True
                        IsbtnUndoCheckout_enabled = True
                        IsbtnSaveasNew_enabled = True
                        ' After SaveAs the presentation points at the new path, so the old file
                        ' under Melranex\Addins\Src can be removed. A failed delete is ignored.
                        If arrMessage(1).Contains("Melranex\Addins\Src") = True Then
                            Try
                                System.IO.File.Delete(arrMessage(1))
                            Catch ex As Exception
                            End Try

                        End If
                        ' Only the first presentation whose name matches is saved.
                        Exit For
                    End If
                Next
            End If
        ElseIf (message.StartsWith("DVCI|")) Then
            arrMessage = message.Split("|")

            ' Field 1 is the status. With "1", field 3 of "SN" keeps the document checked out; any
            ' other value returns the buttons to the not-checked-out state.
            If arrMessage(1) = "1" Then

                If arrMessage(3) = "SN" Then
                    IsbtnCheckin_enabled = True
                    IsbtnCheckout_enabled = False
                    IsbtnView_enabled = True
                    ''''''Savedocument enable button
                    IsbtnUndoCheckout_enabled = True
                    IsbtnSave_enabled = False
                Else
                    IsbtnCheckin_enabled = False
                    IsbtnCheckout_enabled = True
                    IsbtnView_enabled = True
                    IsbtnUndoCheckout_enabled = False
                    IsbtnSaveasNew_enabled = False
                    ' Save stays available only while at least one presentation is open.
                    If (Globals.ThisAddin.Application.Presentations.Count > 0) Then

                        IsbtnSave_enabled = True

                    Else
                        IsbtnSave_enabled = False
                    End If
                End If
                ' Both success cases drop the path in field 2 from ArrCheckOutDocument.
                RemoveHashTableData(ArrCheckOutDocument, GalbeRio.ModMain.RemovePeriodFromFolderName(arrMessage(2).ToString), True)
            Else
                IsbtnCheckin_enabled = False
                IsbtnCheckout_enabled = True
                IsbtnView_enabled = True
                IsbtnUndoCheckout_enabled = False
                IsbtnSaveasNew_enabled = False
                ' A failed DVCI leaves the checkout table untouched and clears IsCheckInClick.
                IsCheckInClick = False
            End If
        ElseIf (message.StartsWith("DVUC|")) Then
            arrMessage = message.Split("|")
            If arrMessage(1) = "1" Then

                IsbtnUndoCheckout_enabled = False
                IsbtnCheckin_enabled = False
                IsbtnCheckout_enabled = True
                IsbtnView_enabled = True
                If (Globals.ThisAddin.Application.Presentations.Count <> 0) Then
                    IsbtnSave_enabled = True
                Else
                    IsbtnSave_enabled = False
                End If
                ' Called with False here, whereas the DVCI branch passes True.
                RemoveHashTableData(ArrCheckOutDocument, GalbeRio.ModMain.RemovePeriodFromFolderName(arrMessage(2)), False)

            Else
                IsbtnUndoCheckout_enabled = False
                IsbtnCheckin_enabled = False
                IsbtnCheckout_enabled = True
                IsbtnView_enabled = True
            End If
        ElseIf (message.StartsWith("DVCO|")) Then
            arrMessage = message.Split("|")
            ' Fields: 2 is the target path, 3 is the stored value, 4 is a flag (any value but "0"
            ' processes field 5), 5 is the full name of an open presentation, and 6 may be
            ' ALLREADYCHECKOUT.
            If arrMessage(1) = "1" Then

                AddHashTableData(ArrCheckOutDocument, GalbeRio.ModMain.RemovePeriodFromFolderName(arrMessage(2).ToString), arrMessage(3))
                If arrMessage(4) <> "0" Then
                    For Each pp As PowerPoint.Presentation In Globals.ThisAddin.Application.Presentations
                        If Globals.ThisAddin.Application.Presentations(pp.Name).FullName = arrMessage(5).ToString Then
                            Dim strClientPath As String = objUserDefaults.GetTagCodeValue(JalraVex.MelranexUserSettings.UserSettings.UserProperty.CopyFrom, Nothing)
                            ' Keeps the part of field 2 after the CopyFrom setting and the part of
                            ' field 5 starting 10 characters after "Melranex" (8 letters plus 2
                            ' more). If a marker is missing, IndexOf gives -1, so field 5 is cut
                            ' from index 9. With an empty setting, IndexOf returns 0, so all of
                            ' field 2 is kept.
                            If arrMessage(2).Substring(arrMessage(2).ToString.IndexOf(strClientPath) + strClientPath.Length) = arrMessage(5).ToString.Substring(arrMessage(5).ToString.IndexOf("Melranex") + 10) Then
                                If System.IO.File.Exists(arrMessage(2).ToString) = True Then
                                    ' Removes any existing file at the target before SaveAs writes
                                    ' the presentation there.
                                    System.IO.File.Delete(arrMessage(2).ToString)
                                End If
                                Globals.ThisAddin.Application.Presentations(pp.Name).SaveAs(arrMessage(2).ToString)
                                ' The presentation now lives at field 2, so its old name in field
                                ' 5 is dropped from ArrOpenDocument.
                                RemoveHashTableData(ArrOpenDocument, GalbeRio.ModMain.RemovePeriodFromFolderName(arrMessage(5).ToString), False)
                            Else
                                ' When the paths do not match, the open copy is closed instead,
                                ' and a close failure is ignored.
                                Try
                                    Globals.ThisAddin.Application.Presentations(pp.Name).Close()
                                Catch ex As Exception
                                End Try
                                RemoveHashTableData(ArrOpenDocument, GalbeRio.ModMain.RemovePeriodFromFolderName(arrMessage(5).ToString), False)
                            End If
                            Exit For
                        End If
                    Next
                End If

                ' Both branches open field 2 only when no open presentation has that full name,
                ' compared without regard to case. Presentations.Open gets ReadOnly=false,
                ' Untitled=false and WithWindow=true, so the file opens editable in a window.
                If arrMessage(6) = "ALLREADYCHECKOUT" Then
                    Dim isEditOnOff As Boolean = False
                    For Each pp As PowerPoint.Presentation In Globals.ThisAddin.Application.Presentations
                        If Globals.ThisAddin.Application.Presentations(pp.Name).FullName.ToUpper(Cl_En) = arrMessage(2).ToString.ToUpper(Cl_En) Then
                            isEditOnOff = True
                            Exit For
                        End If
                    Next
                    If isEditOnOff = False Then
                        Globals.ThisAddin.Application.Presentations.Open(GalbeRio.ModMain.RemovePeriodFromFolderName(arrMessage(2).ToString), Microsoft.Office.Core.MsoTriState.msoFalse, Microsoft.Office.Core.MsoTriState.msoFalse, Microsoft.Office.Core.MsoTriState.msoTrue)
                    End If
                Else
                    Dim isEditOn As Boolean = True
                    For Each pp As PowerPoint.Presentation In Globals.ThisAddin.Application.Presentations
                        If Globals.ThisAddin.Application.Presentations(pp.Name).FullName.ToUpper(Cl_En) = arrMessage(2).ToString.ToUpper(Cl_En) Then
                            isEditOn = False
                            Exit For
                        End If
                    Next
                    If isEditOn = True Then
                        Globals.ThisAddin.Application.Presentations.Open(GalbeRio.ModMain.RemovePeriodFromFolderName(arrMessage(2).ToString), Microsoft.Office.Core.MsoTriState.msoFalse, Microsoft.Office.Core.MsoTriState.msoFalse, Microsoft.Office.Core.MsoTriState.msoTrue)
                        isEditOn = False
                    End If
                End If
                ' The document is now checked out for editing, not view-only, so the view path is
                ' cleared.
                blnOpenforview = False
                dvfilenamepath = String.Empty
                IsbtnUndoCheckout_enabled = True
                IsbtnCheckin_enabled = True
                IsbtnCheckout_enabled = False
                IsbtnView_enabled = True
                IsbtnSaveasNew_enabled = True
                IsbtnSave_enabled = False

            ElseIf arrMessage.Length = 3 Then
                MsgBox(arrMessage(2).ToString, MsgBoxStyle.Information, GalbeRio.ModMain.strDVTitleClient)
            End If
        ElseIf (message.StartsWith("DVVF|")) Then
            arrMessage = message.Split("|")
            ' Fields: 2 is the path, 3 is the stored value, and 4 may be INUSE. The path is always
            ' added to ArrOpenDocument.
            If arrMessage(1) = "1" Then

                AddHashTableData(ArrOpenDocument, GalbeRio.ModMain.RemovePeriodFromFolderName(arrMessage(2).ToString), arrMessage(3))

                If arrMessage(4) = "INUSE" Then
                    For Each pp As PowerPoint.Presentation In Globals.ThisAddin.Application.Presentations
                        If Globals.ThisAddin.Application.Presentations(pp.Name).FullName = arrMessage(2).ToString Then
                            Exit For
                        End If
                    Next
                Else
                    ' Only the non-INUSE case also records the path in HashOpenDocuments and marks
                    ' the document as opened for viewing.
                    AddHashTableData(HashOpenDocuments, GalbeRio.ModMain.RemovePeriodFromFolderName(arrMessage(2).ToString), arrMessage(3).ToString)
                    Dim isEditOnView As Boolean = True
                    For Each pp As PowerPoint.Presentation In Globals.ThisAddin.Application.Presentations
                        If Globals.ThisAddin.Application.Presentations(pp.Name).FullName.ToUpper(Cl_En) = arrMessage(2).ToString.ToUpper(Cl_En) Then
                            isEditOnView = False
                            Exit For
                        End If
                    Next
                    ' Opens the file only if no presentation already has that full name, ignoring
                    ' case, with the same Open arguments as the DVCO branch.
                    If isEditOnView = True Then
                        Globals.ThisAddin.Application.Presentations.Open(GalbeRio.ModMain.RemovePeriodFromFolderName(arrMessage(2).ToString), Microsoft.Office.Core.MsoTriState.msoFalse, Microsoft.Office.Core.MsoTriState.msoFalse, Microsoft.Office.Core.MsoTriState.msoTrue)
                        isEditOnView = False
                    End If
                    blnOpenforview = True
                End If

                ' Both DVVF success paths leave the document not checked out, with Checkout and
                ' Save available.
                IsbtnCheckin_enabled = False
                IsbtnCheckout_enabled = True
                IsbtnView_enabled = True
                ''''''Savedocument enable button
                IsbtnUndoCheckout_enabled = False
                IsbtnSaveasNew_enabled = False
                IsbtnSave_enabled = True
            Else
                If arrMessage(1) = "0" Then

                End If
            End If
        End If
    End Sub
End Class
#End Region
