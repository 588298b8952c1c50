' Keeps the consolidated-email and attachments checkboxes from both being checked, and declares
' the delegate types for the scheduler, close and error-message callbacks. Setting one box changes
' the other box, which raises that box's CheckedChanged handler. The handlers therefore run one
' after the other, and the chain stops after one step. Checking consolidate sets attachments to
' False, and that handler does nothing on False. Checking attachments sets consolidate to False,
' which takes consolidate's else branch and enables klAttachOther.
#Region "Import"

Imports System.Security
Imports System.Data.OleDb
Imports System.Xml.Serialization
Imports dvAttachment

Imports System.Data.SqlClient
Imports DevExpress.XtraBars
Imports DevExpress.XtraRichEdit
Imports DevExpress.XtraRichEdit.API.Native
Imports DevExpress.XtraEditors
Imports DevExpress.Utils
Imports System.Net.Mail
Imports DevExpress.XtraRichEdit.Model
Imports DevExpress.Office
Imports JalraVex
Imports DBOperation
Imports GalbeRio

Imports System.Data.Common
Imports System.Net.WebRequestMethods

#End Region
Partial Public Class obveFen
    Inherits System.Windows.Forms.UserControl

#Region "Variable Declaration"

#End Region

#Region " Methods"

    Private Sub chkIsConsolidateEmail_CheckedChanged(sender As Object, e As System.EventArgs) Handles chkIsConsolidateEmail.CheckedChanged
        Try
            If chkIsConsolidateEmail.Checked Then
                chkAttachments.Checked = False
                klAttachOther.Enabled = False
                ' The rows in dtDoc are thrown away. Unchecking consolidate later does not bring
                ' them back.
                dtDoc.Rows.Clear()
                gdIcon.Update()
            Else
                klAttachOther.Enabled = True
            End If
        Catch ex As Exception
            ' Only Client and Server are logged. Any other value drops the exception
            ' without a record.
            If _controlUseAt = UseAt.Client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If
        End Try
    End Sub

    Private Sub chkAttachments_CheckedChanged(sender As Object, e As System.EventArgs) Handles chkAttachments.CheckedChanged
        Try
            If chkAttachments.Checked Then
                ' This assignment triggers chkIsConsolidateEmail_CheckedChanged, which also
                ' enables klAttachOther, so the next line only repeats that.
                chkIsConsolidateEmail.Checked = False
                klAttachOther.Enabled = True
            End If
        Catch ex As Exception
            If _controlUseAt = UseAt.Client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If
        End Try
    End Sub

#End Region

#Region "Delegate"
    ''' <summary>
    ''' Delete and error-message handlers take one string argument. The create and close handlers
    ''' take none.
    ''' </summary>
    Public Delegate Sub CreateSchedulerEventHandler()
    Public Delegate Sub DeleteSchedulerEventHandler(ByVal str As String)
    Public Delegate Sub CloseFormEventHandler()
    Public Delegate Sub DisplayErrorMessageEventHandler(ByVal str As String)
#End Region

End Class
