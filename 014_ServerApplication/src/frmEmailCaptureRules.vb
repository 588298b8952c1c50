Imports System.ComponentModel
Imports DevExpress.Utils
Imports DevExpress.XtraBars
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Repository
Imports ObveFen
Imports DVMailClient
Imports DVMailCaptureTask
Imports DVScheduleTask
Imports DVSendEmail
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Base
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEmailCaptureRules
    Inherits DevExpress.XtraEditors.XtraForm

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Enum fields default to their zero value until they are set.
    ''' </summary>
    Dim mode As FileOpenMode
    Dim rmode As RuleOpenMode
    Dim cId As Integer
    Dim isEnable As Boolean
    Dim protocolType As String

    Dim pathAttach_org As String      'to Save the values which can be trasfer to the corresponding control according to TagText
    Dim pathEmail_Org As String

    ''' <summary>
    ''' This field is Nothing unless a wait dialog has been created, so check it before calling
    ''' Close on it.
    ''' </summary>
    Dim connWait As WaitDialogForm


    ''' <summary>
    ''' These string fields start as Nothing. In VB a comparison with = "" treats Nothing as equal,
    ''' but calling a member such as Length on Nothing throws, so test with String.IsNullOrEmpty
    ''' before using them.
    ''' </summary>
    Dim previousEmailFocus As String
    Dim previousAtchFocus As String
    Dim currentTabPage As String

    ''' <summary>
    ''' Both ids start at 0 until assigned.
    ''' </summary>
    Dim ruleFillingId As Integer
    Dim emailFillingId As Integer


    Public listOFRules As List(Of EmailCaptureRulesList)

    ''' <summary>
    ''' Variable to hold the current rule name
    ''' Added for Jira#IMR-175 - Issue in email capturing rules
    ''' </summary>
    ''' <remarks></remarks>
    Dim originalRuleName As String


    ''' <summary>
    ''' Variable to hold the current date of time
    ''' </summary>
    ''' <remarks></remarks>
    Dim dateAppend As String


    ''' <summary>
    ''' Variable to hold last fetch on
    ''' </summary>
    ''' <remarks></remarks>
    Dim lastFetchOn As Date


End Class
