' Maps the focused row of a grid view to a navigation bar group kind by reading its TYPE column,
' and logs any failure to the client or server log depending on where the control runs.
Imports System.Data.SqlClient

Imports DevExpress.XtraNavBar
Imports DevExpress.XtraTreeList
Imports DevExpress.Utils
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Views
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.ChartRangeControlClient.Core
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraEditors
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraRichEdit.Forms
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.RichEdit.Export.OpenDocument
Imports DevExpress.XtraRichEdit.Model
Imports DevExpress.XtraRichEdit.API.Native
Imports System.Windows.Forms.VisualStyles.VisualStyleElement

Imports dvAttachment
Imports DBOperation
Imports GalbeRio.ModMain
Imports DevExpress.CodeParser
Imports DevExpress.XtraEditors.Filtering.Templates
Imports System.Activities.Expressions

Partial Public Class dvEForms
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Only the focused row is read, so the result depends on which row has focus at call time; a
    ''' TYPE of "TABLE" yields SelecterNavBarGroup.Table.
    ''' </summary>
    Private Function getEnumType(ByVal gv As GridView) As SelecterNavBarGroup
        Dim SelecterNavBarGroup_ As SelecterNavBarGroup
        Try
            If gv.GetRowCellValue(gv.FocusedRowHandle, "TYPE") = "TABLE" Then
                SelecterNavBarGroup_ = SelecterNavBarGroup.Table
            ElseIf gv.GetRowCellValue(gv.FocusedRowHandle, "PROPERTYID") = "TABLE" Then

            End If
        Catch ex As Exception
            ' The log location follows ControlUseAt; for any other value nothing is logged.
            If ControlUseAt = UseAt.Client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf ControlUseAt = UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If
            ' The full exception text is shown to the user only when show_error is True.
            If show_error = True Then
                MessageBox.Show(ex.ToString)
            End If
        End Try
        ' When no branch assigns the result, including after a caught exception, the enum's
        ' default value is returned.
        Return SelecterNavBarGroup_
    End Function

End Class
