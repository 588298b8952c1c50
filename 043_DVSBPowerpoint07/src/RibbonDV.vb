' Supplies PowerPoint's ribbon and backstage callbacks. GetCustomUI returns the embedded
' RibbonDV.xml markup, and Ribbon_Load keeps the IRibbonUI so that InvalidateRibbon can later make
' Office re-query the enabled, visible and image callbacks. Most of those callbacks just return
' ModMain flags or their inverses. The built-in Save and Save As commands are routed through
' FileSaveToDV and FileSaveasToDV, which set cancelDefault to decide whether PowerPoint's own save
' still runs after a vault attempt. The click handlers call ThisAddIn operations, redraw the
' ribbon, and log any exception, showing it only when show_error is on.
Imports System.IO
Imports System.Reflection
Imports System.Runtime.InteropServices
Imports System.Windows.Forms
Imports System.Xml
Imports Microsoft.Office.Core
Imports GalbeRio

''' <summary>
''' COM visibility lets Office find and call these callbacks by the names given in the ribbon XML.
''' </summary>
<Runtime.InteropServices.ComVisible(True)>
Public Class RibbonDV
    Implements IRibbonExtensibility

    ''' <summary>
    ''' Nothing until Office calls Ribbon_Load. InvalidateRibbon checks for that case, but
    ''' backstage_onshow does not.
    ''' </summary>
    Private ribbon As IRibbonUI

    Public Function GetCustomUI(ByVal ribbonID As String) As String Implements IRibbonExtensibility.GetCustomUI
        ' The resource name is this class's namespace plus ".RibbonDV.xml". If no resource
        ' matches, Nothing is returned.
        Return GetResourceText(GetType(RibbonDV).Namespace & ".RibbonDV.xml")
    End Function

    Public Sub Ribbon_Load(ByVal ribbonUI As IRibbonUI)
        Me.ribbon = ribbonUI
    End Sub

    Public Function Ribbon_loadimages(ByVal ImageResourceName As String) As System.Drawing.Image
        ' Returns Nothing for an unknown resource name. A resource that is not a Bitmap makes the
        ' cast throw.
        Return CType(My.Resources.ResourceManager.GetObject(ImageResourceName), System.Drawing.Bitmap)
    End Function

#Region "Ribbon Helper"

    ''' <summary>
    ''' Invalidate Ribbon!
    ''' </summary>
    Public Sub InvalidateRibbon()
        If ribbon IsNot Nothing Then
            ribbon.Invalidate()
        End If
    End Sub

    ''' <summary>
    ''' Setting cancelDefault to True stops PowerPoint's own save. With the override on, an unsaved
    ''' or non-checked-out document goes to the vault when the client is running and a document is
    ''' open. On success the default save is cancelled. On failure NewDocSaveAsDoc runs, and the
    ''' default save proceeds only when blnSaveToLocal_fromImport is set.
    ''' </summary>
    Public Sub FileSaveToDV(ByVal control As Microsoft.Office.Core.IRibbonControl, ByRef cancelDefault As Boolean)
        If blnMSOfficeSaveOverride Then
            ' Or, not OrElse, so both ThisAddIn checks always run.
            If Globals.ThisAddIn.IsDocumentPathEmpty() Or Globals.ThisAddIn.IsDocumentCheckedout = False Then

                If check_DV_Before() AndAlso Globals.ThisAddIn.IsAnyDocumentOpen() Then
                    If blnMSOfficeRmvLocalSave Then
                        blnEnableLocalSave = False
                    Else
                        blnEnableLocalSave = True
                    End If

                    If Globals.ThisAddIn.SavetoMelranex("SV") = True Then

                        InvalidateRibbon()
                        cancelDefault = True
                    Else
                        Globals.ThisAddIn.NewDocSaveAsDoc()

                        If blnSaveToLocal_fromImport Then
                            cancelDefault = False
                        Else
                            cancelDefault = True
                        End If

                        ' The import flag is cleared after use, so it only lets one default save
                        ' through.
                        blnSaveToLocal_fromImport = False
                    End If
                Else
                    ' The vault is unavailable or no document is open: the local save runs only
                    ' when local saving has not been removed.
                    If blnMSOfficeRmvLocalSave Then
                        cancelDefault = True
                    Else
                        cancelDefault = False
                    End If

                End If
            Else
                ' A checked-out document with a path gets no vault handling here. The built-in
                ' save decides alone, cancelled only when local saving is removed.
                If blnMSOfficeRmvLocalSave Then
                    cancelDefault = True
                Else
                    cancelDefault = False
                End If
            End If
        Else
            ' With the override off, the built-in save always runs.
            cancelDefault = False
        End If

    End Sub

    ''' <summary>
    ''' Same routing as FileSaveToDV, but with no check on path or checkout state. If an exception
    ''' is caught, cancelDefault keeps whatever value it held when the exception occurred.
    ''' </summary>
    Public Sub FileSaveasToDV(ByVal control As Microsoft.Office.Core.IRibbonControl, ByRef cancelDefault As Boolean)
        Try
            If blnMSOfficeSaveOverride Then
                If check_DV_Before() AndAlso Globals.ThisAddIn.IsAnyDocumentOpen() Then
                    If blnMSOfficeRmvLocalSave Then
                        blnEnableLocalSave = False
                    Else
                        blnEnableLocalSave = True
                    End If

                    If Globals.ThisAddIn.SaveasNewFile() = True Then
                        InvalidateRibbon()
                        cancelDefault = True
                    Else
                        Globals.ThisAddIn.NewDocSaveAsDoc()

                        ' After a failed vault save, the local save runs only if local saving has
                        ' not been removed. blnSaveToLocal_fromImport is not consulted on this
                        ' path.
                        If blnMSOfficeRmvLocalSave Then
                            cancelDefault = True
                        Else
                            cancelDefault = False
                        End If

                    End If

                Else
                    If blnMSOfficeRmvLocalSave Then
                        cancelDefault = True
                    Else
                        cancelDefault = False
                    End If

                End If
            Else
                cancelDefault = False
            End If
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error = True Then
                MsgBox(ex.ToString, MsgBoxStyle.OkOnly)
            End If
        End Try
    End Sub

#End Region

#Region "Ribbon Properties"
    Public Function TabExport_enabled(control As IRibbonControl) As Boolean
        If blnMSOfficeRmvLocalSave Then
            Return False
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' When the backstage opens for a document with no path, both vault save buttons are re-enabled
    ''' before the redraw. This calls ribbon.Invalidate directly, so Ribbon_Load must already have
    ''' run.
    ''' </summary>
    Public Sub backstage_onshow(ByVal contextObject As Object)

        If Globals.ThisAddIn.IsDocumentPathEmpty() Then
            IsbtnDVSave_Enabled = True
            IsbtnDVSaveAs_Enabled = True
        End If

        ribbon.Invalidate()

    End Sub

    Public Function btnSave_Enabled(control As IRibbonControl) As Boolean

        Return IsbtnSave_enabled

    End Function

    ''' <summary>
    ''' TabSave_visible and TabSaveDV_visible always return opposite values, so exactly one of the
    ''' local and vault save tabs is visible.
    ''' </summary>
    Public Function TabSave_visible(control As IRibbonControl) As Boolean

        If blnMSOfficeRmvLocalSave Then
            Return False
        Else
            Return True
        End If

    End Function

    Public Function TabSaveDV_visible(control As IRibbonControl) As Boolean

        If blnMSOfficeRmvLocalSave Then
            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' The getEnabled callbacks below only mirror ModMain flags. Changing a button means setting
    ''' its flag and then calling InvalidateRibbon.
    ''' </summary>
    Public Function btnSave2DV_enabled(control As IRibbonControl) As Boolean
        Return IsbtnDVSave_Enabled
    End Function

    Public Function btnSaveAs2DV_enabled(control As IRibbonControl) As Boolean
        Return IsbtnDVSaveAs_Enabled
    End Function

    Public Function btncheckin_Enabled(control As IRibbonControl) As Boolean

        Return IsbtnCheckin_enabled

    End Function

    Public Function btnSaveAsNew_Enabled(control As IRibbonControl) As Boolean
        Return IsbtnSaveasNew_enabled
    End Function
    Public Function btnUndoCheckout_Enabled(control As IRibbonControl) As Boolean
        Return IsbtnUndoCheckout_enabled
    End Function
    Public Function btnCheckOut_Enabled(control As IRibbonControl) As Boolean
        Return IsbtnCheckout_enabled
    End Function
    Public Function btnView_Enabled(control As IRibbonControl) As Boolean
        Return IsbtnView_enabled
    End Function
#End Region

#Region "RibbonImages"
    Public Function btnSaveAsDV_getImage(control As IRibbonControl) As System.Drawing.Bitmap
        Return My.Resources.SaveDV
    End Function
    Public Function btnSaveAsDVMain_getImage(control As IRibbonControl) As System.Drawing.Bitmap
        Return My.Resources.save_in_melranex_client
    End Function
#End Region

#Region "Ribbon Click"
    ''' <summary>
    ''' import file to DV
    ''' </summary>
    ''' <param name="control"></param>
    Public Sub btnSaveAsDV_Click(control As IRibbonControl)
        Try
            If check_DV_Before() AndAlso Globals.ThisAddIn.IsAnyDocumentOpen() Then

                ' The vault import from this button never also allows a local save.
                blnEnableLocalSave = False

                If Globals.ThisAddIn.SavetoMelranex("SV") = True Then
                    InvalidateRibbon()
                Else
                    Globals.ThisAddIn.NewDocSaveAsDoc()
                End If
            End If

        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error = True Then
                MsgBox(ex.ToString, MsgBoxStyle.OkOnly)
            End If
        End Try

    End Sub

    Public Sub btnSave_Click(control As IRibbonControl)
        Try
            ' An unsaved or non-checked-out document is imported into the vault. A checked-out
            ' document with a path is saved in place by SaveActiveFile.
            If Globals.ThisAddIn.IsDocumentPathEmpty() Or Globals.ThisAddIn.IsDocumentCheckedout = False Then
                If check_DV_Before() AndAlso Globals.ThisAddIn.IsAnyDocumentOpen() Then
                    blnEnableLocalSave = False

                    If Globals.ThisAddIn.SavetoMelranex("SV") = True Then
                        InvalidateRibbon()
                    Else
                        Globals.ThisAddIn.NewDocSaveAsDoc()
                    End If
                End If
            Else
                SaveActiveFile()
            End If
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error = True Then
                MsgBox(ex.ToString, MsgBoxStyle.OkOnly)
            End If
        End Try
    End Sub
    Public Sub btnCheckin_Click(control As IRibbonControl)
        Try
            ' Set before CheckInFile runs and not reset here.
            IsCheckInClick = True

            Globals.ThisAddIn.CheckInFile(True)
            InvalidateRibbon()
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error = True Then
                MsgBox(ex.ToString, MsgBoxStyle.OkOnly)
            End If
        End Try
    End Sub
    Public Sub btnUndochkout_Click(control As IRibbonControl)
        Try

            Globals.ThisAddIn.UndoCheckoutFile()
            InvalidateRibbon()

        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error = True Then
                MsgBox(ex.ToString, MsgBoxStyle.OkOnly)
            End If
        End Try
    End Sub
    Public Sub btnSaveasNew_Click(control As IRibbonControl)
        Try

            ' The result is ignored. The ribbon is redrawn whether or not the save succeeded.
            Globals.ThisAddIn.SaveasNewFile()
            InvalidateRibbon()

        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error = True Then
                MsgBox(ex.ToString, MsgBoxStyle.OkOnly)
            End If
        End Try
    End Sub
    Public Sub btnCheckout_Click(control As IRibbonControl)
        Try

            Globals.ThisAddIn.CheckOutToEdit()
            InvalidateRibbon()

        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error = True Then
                MsgBox(ex.ToString, MsgBoxStyle.OkOnly)
            End If
        End Try
    End Sub
    Public Sub btnView_Click(control As IRibbonControl)
        Try

            Globals.ThisAddIn.ViewFile()
            InvalidateRibbon()
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error = True Then
                MsgBox(ex.ToString, MsgBoxStyle.OkOnly)
            End If
        End Try
    End Sub
#End Region

#Region "Helpers"

    ''' <summary>
    ''' Matches resource names by ordinal comparison that ignores case, and returns the text of the
    ''' first match. Returns Nothing when no manifest resource has that name.
    ''' </summary>
    Private Shared Function GetResourceText(ByVal resourceName As String) As String
        Dim asm As Assembly = Assembly.GetExecutingAssembly()
        Dim resourceNames() As String = asm.GetManifestResourceNames()
        For i As Integer = 0 To resourceNames.Length - 1
            If String.Compare(resourceName, resourceNames(i), StringComparison.OrdinalIgnoreCase) = 0 Then
                Using resourceReader As StreamReader = New StreamReader(asm.GetManifestResourceStream(resourceNames(i)))
                    If resourceReader IsNot Nothing Then
                        Return resourceReader.ReadToEnd()
                    End If
                End Using
            End If
        Next
        Return Nothing
    End Function

#End Region

End Class
