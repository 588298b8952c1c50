' Chooses the editor for each PROPERTYVALUE cell of the profile grid from that row's DATATYPE.
' USERGROUP rows get a lookup of users and groups with icons. NUMERIC rows whose MASKTYPE is
' NUMERIC_MASK get a spin editor whose mask depends on the row's SAMPLE. The lookup rows are built
' once into the shared dtallusersgroups table and reused by later rows. The spin editor is stored
' in the repspnedit_msk field. Any exception is written to the log and shown only when show_error
' is set.
Imports System.Globalization
Imports System.Runtime.InteropServices
Imports DevExpress.Utils
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Grid
Imports JalraVex
Imports GalbeRio
Partial Public Class ProfileProperty
    Inherits System.Windows.Forms.UserControl
    Private Sub gvProfile_CustomRowCellEdit(sender As Object, e As CustomRowCellEditEventArgs) Handles gvProfile.CustomRowCellEdit
        Try

            ' The grid raises this event for each cell it draws or edits, so the work below runs
            ' per row and per column; any editor that is not assigned here falls back to the
            ' column's default.
            Dim view As DevExpress.XtraGrid.Views.Grid.GridView = CType(sender, GridView)
            Dim currentID As String = CStr(view.GetRowCellValue(e.RowHandle, view.Columns("PROPERTYID")))
            ' Only the value column is customised; every other column keeps its normal editor.
            If e.Column Is view.Columns("PROPERTYVALUE") Then
                If view.GetRowCellValue(e.RowHandle, view.Columns("DATATYPE")).ToString().ToUpper(Cl_En) = "USERGROUP" Then

                    If dtExt_prop.Rows.Count <> 0 Then
                        For Each item As DataRow In dtExt_prop.Rows
                            If CStr(item("PROPERTYIDS")).Split(","c).Contains(currentID) Then
                            End If
                        Next
                    End If
                    Dim rep_dd As New RepositoryItemGridLookUpEdit()
                    ' The lookup is read-only when the row is LOCKED and the current user is not
                    ' an admin; otherwise the user can edit it.
                    If view.GetRowCellValue(e.RowHandle, "LOCKED") = True AndAlso GalbeRio.ModMain.ISADMIN = False Then
                        rep_dd.ReadOnly = True
                    Else
                        rep_dd.ReadOnly = False
                    End If
                    ' The build step runs only when dslkp has no table named after this row's
                    ' PROPERTYID.
                    If Not dslkp.Tables.Contains(view.GetRowCellValue(e.RowHandle, view.Columns("PROPERTYID")).ToString()) Then
                        Dim dtlookup As New DataTable(view.GetRowCellValue(e.RowHandle, view.Columns("PROPERTYID")).ToString())
                        dtlookup.Columns.Add("UIMG", System.Type.GetType("System.Byte[]"))
                        dtlookup.Columns.Add("UID", System.Type.GetType("System.String"))
                        dtlookup.Columns.Add("UNAME", System.Type.GetType("System.String"))
                        ' Users and groups are fetched only when the row has DYNAMIC_TAGS and the
                        ' shared cache is still empty, so the database is queried at most once
                        ' while dtallusersgroups holds rows.
                        If view.GetRowCellValue(e.RowHandle, view.Columns("DYNAMIC_TAGS")).ToString() <> "" And dtallusersgroups.Rows.Count = 0 Then

                            Dim dtusergrps As New DataTable
                            Dim UgID As String = "True♠True♠False♠"
                            dtusergrps = ObjDB.cmdDataTable("SELECT * FROM DBO.IDX_USERGROUP_STRING(N'" + UgID + "')")
                            For Each dr As DataRow In dtusergrps.Rows
                                Dim imgcon As New ImageConverter
                                ' IDs starting with "UR" get the user icon and IDs starting with
                                ' "GR" get the group icon; rows with any other prefix are dropped
                                ' from the list.
                                If dr("ID").ToString().StartsWith("UR") Then
                                    Dim drns As DataRow = dtlookup.NewRow
                                    drns("UIMG") = DirectCast(imgcon.ConvertTo(My.Resources.Resources.user, GetType(Byte())), Byte())
                                    drns("UID") = dr("ID").ToString().Trim()
                                    drns("UNAME") = dr("NAME").ToString().Trim()
                                    dtlookup.Rows.Add(drns)
                                ElseIf dr("ID").ToString().StartsWith("GR") Then
                                    Dim drns As DataRow = dtlookup.NewRow
                                    drns("UIMG") = DirectCast(imgcon.ConvertTo(My.Resources.Resources.group_1, GetType(Byte())), Byte())
                                    drns("UID") = dr("ID").ToString().Trim()
                                    drns("UNAME") = dr("NAME").ToString().Trim()
                                    dtlookup.Rows.Add(drns)
                                End If
                            Next
                            ' A blank entry is inserted at position 0 so the user can clear the
                            ' cell; with UNAME sorted ascending, its empty name also sorts first.
                            Dim nullrow As DataRow = dtlookup.NewRow
                            nullrow("UIMG") = DBNull.Value
                            nullrow("UID") = ""
                            nullrow("UNAME") = ""
                            dtlookup.Rows.InsertAt(nullrow, 0)
                            dtlookup.DefaultView.Sort = "UNAME ASC"
                            ' From here on, every USERGROUP row binds to this same table, whatever
                            ' its PROPERTYID.
                            dtallusersgroups = dtlookup
                        End If
                    End If
                    ' The picture editor draws the UIMG bytes as the icon column inside the popup;
                    ' it is read-only and shows a blank for the null row.
                    Dim rig As New RepositoryItemPictureEdit()
                    rig.ReadOnly = True
                    rig.NullText = " "
                    With rep_dd
                        Dim userCombo As New GridColumn()
                        userCombo.FieldName = "UIMG"
                        userCombo.Caption = "UIMG"
                        userCombo.VisibleIndex = 0
                        Dim userID As New GridColumn()
                        userID.FieldName = "UID"
                        userID.Caption = "UID"
                        userID.VisibleIndex = 1
                        Dim userName As New GridColumn()
                        userName.FieldName = "UNAME"
                        userName.Caption = "UNAME"
                        userName.VisibleIndex = 2
                        ' The popup columns are rebuilt from scratch so that repeated calls do not
                        ' add duplicate columns; each one gets its VisibleIndex before it is
                        ' added.
                        With rep_dd.View
                            .Columns.Clear()
                            .Columns.Add(userID)
                            .Columns.Add(userName)
                            .Columns.Add(userCombo)
                            .OptionsView.ShowGroupPanel = False
                        End With
                        ' The cell shows UNAME but stores UID. Hiding the UID column below does
                        ' not change the stored value, because ValueMember still points at it.
                        .DisplayMember = "UNAME"
                        .ValueMember = "UID"
                        .DataSource = dtallusersgroups
                        .PopupWidthMode = DevExpress.XtraEditors.PopupWidthMode.ContentWidth
                        .View.OptionsView.ShowColumnHeaders = False
                        .TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.HideTextEditor
                        .ImmediatePopup = True
                        .PopupWidthMode = DevExpress.XtraEditors.PopupWidthMode.ContentWidth
                        ' The popup starts at 200x200 and can shrink no smaller than 200x100;
                        ' BestFitResizePopup may still resize it to fit its content.
                        .PopupFormMinSize = New Size(200, 100)
                        .PopupFormSize = New Size(200, 200)
                        .AutoComplete = False
                        .ShowFooter = False
                        .View.OptionsView.ShowIndicator = False
                        .View.OptionsView.ShowHorizontalLines = DefaultBoolean.False
                        .View.OptionsView.ShowVerticalLines = DefaultBoolean.False
                        .View.BestFitColumns()
                        .BestFitMode = DevExpress.XtraEditors.Controls.BestFitMode.BestFitResizePopup
                        .View.Columns("UNAME").SortOrder = DevExpress.Data.ColumnSortOrder.Ascending
                        .View.Columns("UIMG").Width = 20
                        .View.Columns("UIMG").ColumnEdit = rig
                        .NullText = " "
                        .View.Columns("UID").Visible = False
                    End With

                    e.RepositoryItem = rep_dd
                End If

                If view.GetRowCellValue(e.RowHandle, view.Columns("DATATYPE")).ToString().ToUpper(Cl_En) = "NUMERIC" AndAlso view.GetRowCellValue(e.RowHandle, "MASKTYPE").ToString().ToUpperInvariant() = "NUMERIC_MASK" Then
                    ' A new spin editor is created on every call and put in the shared field, so
                    ' the field always holds the editor of the most recently handled numeric cell.
                    repspnedit_msk = New DevExpress.XtraEditors.Repository.RepositoryItemSpinEdit()
                    repspnedit_msk.AllowNullInput = DefaultBoolean.True
                    ' The first letter of SAMPLE picks the mask style: F uses EDITMASK as a
                    ' regular expression, C uses a numeric mask with a backslash in front, and P
                    ' uses a numeric mask with a percent sign appended. With any other letter, the
                    ' editor is returned without a mask.
                    If view.GetRowCellValue(e.RowHandle, "SAMPLE").ToString().ToUpperInvariant().StartsWith("F") Then
                        repspnedit_msk.Mask.EditMask = view.GetRowCellValue(e.RowHandle, "EDITMASK").ToString()
                        repspnedit_msk.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.RegEx
                        repspnedit_msk.Mask.UseMaskAsDisplayFormat = False
                        repspnedit_msk.Mask.SaveLiteral = False
                        repspnedit_msk.Mask.ShowPlaceHolders = False
                        repspnedit_msk.Mask.BeepOnError = True
                    ElseIf view.GetRowCellValue(e.RowHandle, "SAMPLE").ToString().ToUpperInvariant().StartsWith("C") Then
                        ' The backslash makes the mask's first character a literal. For example,
                        ' an EDITMASK of "$#,##0.00" becomes "\$#,##0.00", so the "$" is shown as
                        ' text and not read as a format specifier.
                        repspnedit_msk.Mask.EditMask = "\" & view.GetRowCellValue(e.RowHandle, "EDITMASK").ToString()
                        repspnedit_msk.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.Numeric
                        repspnedit_msk.Mask.UseMaskAsDisplayFormat = True
                        repspnedit_msk.Mask.ShowPlaceHolders = True
                        repspnedit_msk.Mask.SaveLiteral = False
                        repspnedit_msk.Mask.ShowPlaceHolders = True

                    ElseIf view.GetRowCellValue(e.RowHandle, "SAMPLE").ToString().ToUpperInvariant().StartsWith("P") Then
                        ' For example, an EDITMASK of "0.00" becomes "0.00%", a numeric mask that
                        ' shows a percent sign.
                        repspnedit_msk.Mask.EditMask = view.GetRowCellValue(e.RowHandle, "EDITMASK").ToString() & "%"
                        repspnedit_msk.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.Numeric
                        repspnedit_msk.Mask.UseMaskAsDisplayFormat = True
                        repspnedit_msk.Mask.ShowPlaceHolders = True
                        repspnedit_msk.Mask.SaveLiteral = False
                        repspnedit_msk.Mask.ShowPlaceHolders = True

                    End If
                    ' The editor is assigned even when no SAMPLE branch matched, so such cells
                    ' still get a plain spin editor that accepts nulls.
                    e.RepositoryItem = repspnedit_msk
                End If
            End If

        Catch ex As Exception
            ' Any exception in this handler is logged with its full text and only shown in a
            ' message box when show_error is True, so the grid keeps running either way.
            WriteLog(ex.ToString)
            If show_error = True Then
                MsgBox(ex.ToString)
            End If
        End Try
    End Sub

End Class
