' Part of a Windows Forms user control for designing and managing electronic forms. It declares
' the enums that set how the control is opened, where it runs and which navigator group is chosen.
' The constructor prepares the second grid and the scanning state, and the handlers delete
' categories, show row hints as tooltips, load a logo image and size the grid to its rows. Every
' handler logs failures to the client or server log according to ControlUseAt. When show_error is
' set, it also shows the full exception text.
Imports System.Data.SqlClient
Imports DevExpress.Spreadsheet
Imports DevExpress.XtraSpreadsheet
Imports DevExpress.XtraRichEdit
Imports DevExpress.XtraRichEdit.API.Native
Imports DevExpress.XtraEditors
Imports System.Collections
Imports DevExpress.Utils
Imports dvEForms.CreateEFormTemplate
Imports DevExpress.Utils.Extensions
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Views.Layout
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid.Views.Grid.ViewInfo
Imports System.Reflection
Imports GalbeRio

Partial Public Class dvEForms
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Each alias has the same value as its original, so NewForm = NewMode and EditForm = EditMode
    ''' compare equal and either name can be passed.
    ''' </summary>
    Public Enum FormOpenMode
        NewMode = 0
        EditMode = 1
        ' The names 014's frmEForms uses for the same two modes.
        NewForm = NewMode
        EditForm = EditMode
    End Enum
    ''' <summary>
    ''' Administration has the same value as Server, so every check below against UseAt.Server also
    ''' sends errors from Administration to the server log.
    ''' </summary>
    Public Enum UseAt
        Client
        Server
        ' 014's Server Manager hosts the designer as Administration: it runs on the server.
        Administration = Server
    End Enum

    ''' <summary>
    ''' The values follow declaration order, from Index = 0 to DynamicIndex = 5, so inserting or
    ''' reordering members changes the stored numbers.
    ''' </summary>
    Public Enum SelecterNavBarGroup
        Index
        DocumentProperty
        UserControl
        Attachment
        Table
        DynamicIndex
    End Enum

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

        Dim TempAssembly As System.Reflection.Assembly
        Dim MyCollection As System.Collections.Specialized.StringCollection

        TempAssembly = System.Reflection.Assembly.GetAssembly(Me.[GetType]())
        Dim MyResources As String() = TempAssembly.GetManifestResourceNames()

        MyCollection = New System.Collections.Specialized.StringCollection()
        ' CalcGridHeight casts MainView to GridView, so this grid needs a GridView as its main
        ' view before any height is calculated.
        Me.GridControl2.MainView = New DevExpress.XtraGrid.Views.Grid.GridView
        ' From here on, a failing statement is skipped and construction carries on, so an error in
        ' scanning setup or in frmMain.cms does not stop the control from being created.
        On Error Resume Next
        checked_scanning = False
        LoadScanningType.LoadScanningType()
        ' The navigator on frmMain starts with its groups collapsed but lets several of them be
        ' open at once.
        frmMain.cms.ExpandGroups = False
        frmMain.cms.ExpandElementMode = DevExpress.XtraNavBar.ExpandElementMode.Multiple

    End Sub
    ''' <summary>
    ''' Handlers of this type receive height first, then width, then the x and y position.
    ''' </summary>
    Public Delegate Sub ControlClosedEventHandler()
    Public Delegate Sub ControlResizedEventHandler(ByVal height As Integer, ByVal width As Integer, ByVal x As Integer, ByVal y As Integer)

    ''' <summary>
    ''' Needs a chosen category and a Yes answer. It then runs the category procedure in MODE 2 and
    ''' moves forms that used the category to category 0. The ID is read from lkpCategory before
    ''' fillCategory reloads the list, so the update targets the deleted category.
    ''' </summary>
    Private Sub btnDeleteCategory_Click(sender As Object, e As EventArgs) Handles btnDeleteCategory.Click
        Try
            If lkpCategory.Text = "" Then
                XtraMessageBox.Show(Me, My.Resources.MSG14, strGalbeRioTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If
            If XtraMessageBox.Show(Me, My.Resources.MSG12, strGalbeRioTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then
                Exit Sub
            End If
            Dim arrParam As New ArrayList
            Dim arrValue As New ArrayList
            arrParam.Add("MODE")
            arrValue.Add(2)
            arrParam.Add("CATEGORYID")
            arrValue.Add(lkpCategory.EditValue)
            arrParam.Add("NAME")
            arrValue.Add(lkpCategory.Text)
            objDB.storeProcedureNonQuery("EFORM_ADDUPDATECATEGORY", arrParam, arrValue)
            ' CLng turns the lookup value into a number before it is joined into the WHERE clause;
            ' a value that cannot be converted throws and ends in the Catch.
            objDB.cmdExecuteNonQuery("UPDATE EFORM_MASTER SET CATEGORY = 0 WHERE CATEGORY = " & CLng(lkpCategory.EditValue) & "", Nothing, Nothing, Nothing, Nothing)

            fillCategory()
            ' After the reload the deleted entry is gone, so the lookup text may now be empty and
            ' the buttons must be re-evaluated.
            If lkpCategory.Text <> "" Then
                btnEditCategory.Enabled = True
                btnDeleteCategory.Enabled = True
            Else
                btnEditCategory.Enabled = False
                btnDeleteCategory.Enabled = False
            End If
        Catch ex As Exception
            If Me.ControlUseAt = UseAt.Client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf Me.ControlUseAt = UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If
            If show_error Then
                MessageBox.Show(ex.ToString)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Shows a tooltip only over a data cell of the VALUE column in a GridView; the text is that
    ''' row's HINT field. AutoPopDelay at its maximum keeps the tip open while the pointer stays.
    ''' Any error is ignored and simply shows no tooltip.
    ''' </summary>
    Private Sub tooltipEform_GetActiveObjectInfo(ByVal sender As Object, ByVal e As DevExpress.Utils.ToolTipControllerGetActiveObjectInfoEventArgs) Handles tooltipEform.GetActiveObjectInfo
        Try
            tooltipEform.AutoPopDelay = Integer.MaxValue
            Dim grid As GridControl = TryCast(e.SelectedControl, GridControl)
            If grid Is Nothing Then Exit Sub
            Dim view As GridView = TryCast(grid.GetViewAt(e.ControlMousePosition), GridView)
            If view Is Nothing Then Exit Sub
            Dim info As GridHitInfo = view.CalcHitInfo(e.ControlMousePosition)
            If info.InRowCell And info.Column IsNot Nothing Then
                If info.Column.FieldName = "VALUE" Then
                    e.Info = New DevExpress.Utils.ToolTipControlInfo(info.Column, view.GetRowCellValue(info.RowHandle, "HINT").ToString)
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub


    ''' <summary>
    ''' Only a left click opens the picker. The new image is set before the old one is disposed, so
    ''' the box never holds a disposed image. A file that fails to load is caught by the inner Try,
    ''' and the old logo stays.
    ''' </summary>
    Private Sub picLogo_MouseDown(sender As Object, e As MouseEventArgs) Handles picLogo.MouseDown
        Try
            If e.Button = MouseButtons.Left Then
                Try
                    ' The filter is set again on every click, so any filter set elsewhere on this
                    ' shared dialog is replaced.
                    fdWordTemplate.Filter = "Image files|*.bmp;*.jpg;*.jpeg;*.png;*.ico"
                    If fdWordTemplate.ShowDialog() = Windows.Forms.DialogResult.OK Then
                        Dim oldLogo As System.Drawing.Image = picLogo.Image
                        picLogo.Image = System.Drawing.Image.FromFile(fdWordTemplate.FileName)
                        If oldLogo IsNot Nothing Then oldLogo.Dispose()
                    End If
                    picLogo.Refresh()
                Catch ex As Exception
                    If Me.ControlUseAt = UseAt.Client Then
                        WriteLogError(LogLocation.Client, ex)
                    ElseIf Me.ControlUseAt = UseAt.Server Then
                        WriteLogError(LogLocation.Server, ex)
                    End If
                    If show_error Then
                        MessageBox.Show(ex.ToString)
                    End If
                End Try
            End If
        Catch ex As Exception
            If Me.ControlUseAt = UseAt.Client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf Me.ControlUseAt = UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If
            If show_error Then
                MessageBox.Show(ex.ToString)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Measures the rows inside a 100000-pixel-tall area so nothing is clipped, then adds a
    ''' 20-pixel margin. For example, rows that need 380 pixels give 400.
    ''' </summary>
    Public Function CalcGridHeight() As Integer
        Return TryCast(TryCast(Me.GridControl2.MainView, GridView).GetViewInfo(), GridViewInfo).CalcRealViewHeight(
        New Rectangle(0, 0, Me.GridControl2.Width, 100000), True) + 20
    End Function

    ''' <summary>
    ''' Resizes the grid to fit all its rows and invalidates it so it repaints at the new height.
    ''' </summary>
    Public Sub UpdateGridHeight()
        Me.GridControl2.Height = CalcGridHeight()
        Me.GridControl2.Invalidate()
    End Sub

    Private Sub XtraScrollableControl1_Resize(sender As Object, e As EventArgs) Handles XtraScrollableControl1.Resize

    End Sub

    ''' <summary>
    ''' The edit and delete buttons are enabled only while the lookup shows text.
    ''' </summary>
    Private Sub lkpCategory_EditValueChanged(sender As Object, e As EventArgs) Handles lkpCategory.EditValueChanged
        Try
            If lkpCategory.Text <> "" Then
                btnEditCategory.Enabled = True
                btnDeleteCategory.Enabled = True
            Else
                btnEditCategory.Enabled = False
                btnDeleteCategory.Enabled = False
            End If
        Catch ex As Exception
            If Me.ControlUseAt = UseAt.Client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf Me.ControlUseAt = UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If
            If show_error Then
                MessageBox.Show(ex.ToString)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Applies the same rule as EditValueChanged, so the buttons also follow text typed or cleared
    ''' without a new value being picked.
    ''' </summary>
    Private Sub lkpCategory_TextChanged(sender As Object, e As EventArgs) Handles lkpCategory.TextChanged
        Try
            If lkpCategory.Text <> "" Then
                btnEditCategory.Enabled = True
                btnDeleteCategory.Enabled = True
            Else
                btnEditCategory.Enabled = False
                btnDeleteCategory.Enabled = False
            End If
        Catch ex As Exception
            If Me.ControlUseAt = UseAt.Client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf Me.ControlUseAt = UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If
            If show_error Then
                MessageBox.Show(ex.ToString)
            End If
        End Try
    End Sub
End Class
