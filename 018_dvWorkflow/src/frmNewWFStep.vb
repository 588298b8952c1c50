' Designer-generated half of a DevExpress form for a workflow step, holding the editors for due,
' before-due, after-due and no-action times, reminder day and count spinners, notification and
' edit-permission checkboxes, and an automatic-transition lookup. It also disposes the form's
' component container. WithEvents on each control lets methods declared with Handles bind to that
' control's events.
Imports DevExpress.XtraEditors
Imports DevExpress.XtraTab
Imports JalraVex.MelranexWorkflow
Imports DevExpress.XtraGrid

Imports DevExpress.XtraGrid.Views.Grid

Imports Newtonsoft.Json
Imports DevExpress.Utils

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmNewWFStep
    Inherits DevExpress.XtraEditors.XtraForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The container is released only on a managed dispose (disposing True) and only when one
        ' was created, because managed objects must not be touched during finalization.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base call runs in every case, so the form's own controls and handle are released
        ' after the component container.
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Friend exposes these controls to the whole assembly, and WithEvents rewires any
    ''' Handles-clause handlers whenever a field is reassigned.
    ''' </summary>
    Friend WithEvents pnlOverDue As Panel
    Friend WithEvents LabelControl7 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents tmDue As DevExpress.XtraEditors.TimeEdit
    Friend WithEvents LabelControl12 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl17 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents tmBeforedue As DevExpress.XtraEditors.TimeEdit
    Friend WithEvents LabelControl23 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl24 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents tmAfterdue As DevExpress.XtraEditors.TimeEdit
    Friend WithEvents LabelControl25 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl26 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents tmNoAction As DevExpress.XtraEditors.TimeEdit
    Friend WithEvents LabelControl28 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl27 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents chkAllowEditParticipants As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents chkAllowEditDueDt As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents lkpAutoTransElse As DevExpress.XtraEditors.LookUpEdit
    Friend WithEvents LabelControl18 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl21 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl13 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents chkBlockNotification As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents chkSendReminder As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents spinNoOfDays As DevExpress.XtraEditors.SpinEdit
    Friend WithEvents LabelControl30 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl29 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents spinNoOfTimes As DevExpress.XtraEditors.SpinEdit
    Friend WithEvents LabelControl32 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl31 As DevExpress.XtraEditors.LabelControl

    ''' <summary>
    ''' Dim at class level declares Private fields, so these three values are visible to every part
    ''' of this partial class and to nothing outside it.
    ''' </summary>
    Dim OpMode As OpenMode
    Dim objWFSteps As WFSteps
    Dim objWF As Workflow
End Class
