' Saves the file or folder profile shown in the property grid. It commits any pending edit, runs
' the required, mask and unique checks, and then writes the chosen profile and its property values
' to the database. When every value is blank, it deletes the stored property rows and sets the
' profile on the CONTAINER or FOLDERSTRUCTURE row. Otherwise the non-blank values are joined into
' ♠-separated ID and value lists, which go to UpdateFilfolderDynamicData and the
' UPDATEFILEFOLDERPROPERTY procedure. It works through fields shared with the rest of the class
' (strFlFldrId, dtProp, arrParam1, arrValue1, strorgprofid) and raises the
' AuditTrailProfileProperty and SavePropertyColumns events.
Imports DevExpress.XtraEditors
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Base
Imports System.Drawing
Imports System.IO
Imports DevExpress.XtraEditors.Repository
Imports System.Windows.Forms
Imports DevExpress.Utils
Imports DevExpress.Utils.Editors
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid.Views.Base.ViewInfo
Imports System.Resources
Imports JalraVex
Imports System.Globalization
Imports Microsoft.Win32
Imports GalbeRio

Partial Public Class ProfileProperty
    Inherits UserControl

#Region "Variable Section"
#End Region
    ''' <summary>
    ''' Returns True only when the whole save finishes. It returns False, the function's default,
    ''' when strFlFldrId is empty, a check fails, the folder is locked by auto-filling, or an
    ''' exception is caught. blnsilent suppresses the warning box, and the checks get the opposite
    ''' flag.
    ''' </summary>
    Public Function save_Property(Optional ByVal blnsilent As Boolean = False) As Boolean
        Dim blnAllBlank As Boolean = True
        Dim strProfQry As String
        Dim strPropIds As String
        Dim strPropValues As String
        Try
            ' Closing the editor pushes the value being typed into the data source, so the loops
            ' below read the edited value and not the old one.
            If gvProfile.IsEditing Then
                gvProfile.CloseEditor()
            End If
            replkpedit_static.Dispose()

            ' With an empty ID nothing is saved and the result stays False.
            If strFlFldrId <> "" Then
                'Add condition if AI profile applied then dont allow edit

                If strFlFldrId.StartsWith("FD") Then
                    ' Only folder IDs ("FD" prefix) are refused when the selected profile has
                    ' auto-filling applied. A silent call fails without any message.
                    If IsAutoFillingApplied(Me.lkpProfile.EditValue) = True Then
                        If Not blnsilent Then
                            XtraMessageBox.Show(My.Resources.MsgFolderEditRestrict, strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        End If
                        Return False
                    End If
                End If
                ' The checks run in a fixed order (required, then mask, then unique), and the
                ' first failure stops the save before anything is written.
                If blnsilent = True Then
                    If Not checkrequiredField(False) Then
                        Return False
                    End If
                    If Not checkMaskField(False) Then
                        Return False
                    End If
                    If Not checkuniqueField(False) Then
                        Return False
                    End If
                Else
                    If Not checkrequiredField(True) Then
                        Return False
                    End If
                    If Not checkMaskField(True) Then
                        Return False
                    End If
                    If Not checkuniqueField(True) Then
                        Return False
                    End If
                End If
                ' The audit text is taken before rows are pruned or the database changes. An empty
                ' result means no audit event is raised in either branch.
                Dim logText = SetAuditTrail()
                Dim strQry As String
                Dim objval As String
                Dim Currobjval As String
                Dim objval1 As DataRow
                Dim dt1 As DataTable

                Dim I As Integer

                ' blnAllBlank stays True only when every trimmed value is blank, and also when the
                ' grid has no rows. That case takes the clear-all branch.
                For I = 0 To gvProfile.RowCount - 1
                    If gvProfile.GetRowCellValue(I, "PROPERTYVALUE").ToString.Trim <> "" Then
                        blnAllBlank = False
                        Exit For
                    End If
                Next

                ' Walks from the last row down to row 1 and drops a row when it repeats the
                ' PROPERTYID of the row above and has a blank value. Walking backwards keeps the
                ' indexes of rows not yet visited valid after a removal. Example: rows P1="a",
                ' P1="", P1="b" → at x=2 "b" stays; at x=1 the blank row goes, leaving P1="a",
                ' P1="b".
                For x As Integer = gvProfile.RowCount - 1 To 1 Step -1
                    If x = 0 Then
                        Currobjval = gvProfile.GetRowCellValue(x, "PROPERTYID")
                    Else
                        Currobjval = gvProfile.GetRowCellValue(x - 1, "PROPERTYID")
                    End If
                    If x <> 0 AndAlso (Currobjval = gvProfile.GetRowCellValue(x, "PROPERTYID") And gvProfile.GetRowCellValue(x, "PROPERTYVALUE").ToString.Trim = "") Then
                        objval1 = TryCast(gvProfile.GetRow(x), DataRowView).Row
                        DirectCast(gdProfile.DataSource, DataTable).Rows.Remove(objval1)
                    End If
                Next
                ' Commits the removals so the deleted rows do not stay in the table in the Deleted
                ' state.
                DirectCast(gdProfile.DataSource, DataTable).AcceptChanges()

                objval = Me.lkpProfile.EditValue
                If blnAllBlank = True Then   'All master property values are blank, so need to clear all values from container table rather than update and delete from fileproperties , folderproperties table

                    ' The table is chosen by the file-name part of the ID: an "FL" prefix means
                    ' file properties, and anything else means folder properties. Single quotes
                    ' are doubled so the ID stays inside the SQL literal.
                    If Path.GetFileName(strFlFldrId).ToUpper(Cl_En).StartsWith("FL") Then
                        strQry = "DELETE FROM FILEPROPERTIES WHERE FILEID='" & Replace(Path.GetFileName(strFlFldrId), "'", "''") & "'"
                    Else
                        strQry = "DELETE FROM FOLDERPROPERTIES WHERE FOLDERID='" & Replace(Path.GetFileName(strFlFldrId), "'", "''") & "'"
                    End If
                    ObjDB.cmdExecuteNonQuery(strQry, Nothing, Nothing, Nothing, Nothing)

                    ' Unlike the delete above, the prefix test and the WHERE value use the full
                    ' strFlFldrId.
                    If strFlFldrId.ToUpper(Cl_En).StartsWith("FL") Then
                        strProfQry = "UPDATE CONTAINER SET PROFID= '" & Replace(objval, "'", "''") & "' WHERE FILEID= '" & Replace(strFlFldrId, "'", "''") & "'"
                    ElseIf strFlFldrId.ToUpper(Cl_En).StartsWith("FD") Then
                        strProfQry = "UPDATE FOLDERSTRUCTURE SET PROFID= '" & Replace(objval, "'", "''") & "' WHERE FOLDERID= '" & Replace(strFlFldrId, "'", "''") & "'"
                    End If

                    ObjDB.cmdExecuteNonQuery(strProfQry, Nothing, Nothing, Nothing, Nothing)
                    If logText <> "" Then
                        Dim e1 As New Audit_Event_Args
                        e1.fid = Path.GetFileName(strFlFldrId)
                        e1.AuditLog = logText
                        RaiseEvent AuditTrailProfileProperty(e1)
                    End If
                    If strorgprofid <> objval Then ' if both profileid same then no need of proc execution

                        ' Parameter names and values are matched by position, so both lists must
                        ' be added in the same order. FOLDERID, INDEX and INDEXVAL are sent as
                        ' DBNull.
                        arrParam1.Add("PROFILEID")
                        arrParam1.Add("FOLDERID")
                        arrParam1.Add("FILEID")
                        arrParam1.Add("INDEX")
                        arrParam1.Add("INDEXVAL")

                        arrValue1.Add(objval)
                        arrValue1.Add(DBNull.Value)
                        arrValue1.Add(strFlFldrId)
                        arrValue1.Add(DBNull.Value)
                        arrValue1.Add(DBNull.Value)
                        ObjDB.storeProcedureNonQuery("WF_WORKFLOWINITIATE_TRIGGER", arrParam1, arrValue1)

                        arrParam1.Clear()
                        arrValue1.Clear()
                    End If

                    ' Clearing here also covers the path where the workflow trigger was skipped,
                    ' so the retention call starts with empty lists.
                    arrParam1.Clear()
                    arrValue1.Clear()

                    arrParam1.Add("PROFILEID")
                    arrParam1.Add("ORGPROPERTYID")
                    arrParam1.Add("ORGPROPERTYVALUE")
                    arrParam1.Add("UID")
                    arrParam1.Add("FLID")

                    arrValue1.Add(objval)
                    arrValue1.Add(DBNull.Value)
                    arrValue1.Add(DBNull.Value)
                    arrValue1.Add(strUserID)
                    arrValue1.Add(Path.GetFileName(strFlFldrId))
                    ObjDB.storeProcedureNonQuery("RTN_APPLYRETENTION_TRIGGER", arrParam1, arrValue1)

                    arrParam1.Clear()
                    arrValue1.Clear()

                    Dim strPropidList As String = ""
                    Dim strPropvalList As String = ""
                    Dim p() As String
                    ' The path text must contain at least one ">". Otherwise p(1) throws, and the
                    ' handler below logs the error and the save returns False.
                    p = GetPath(Path.GetFileName(strFlFldrId), "N").Split(">")
                    Dim strPathPart1 As String = p(1)
                    Dim strPathPart0 As String = p(0)

                    ' Builds one ♠ per grid row in both lists. For example, 3 rows give "♠♠♠" as
                    ' both the ID list and the value list. With zero rows both stay "".
                    For u As Int16 = 0 To gvProfile.RowCount - 1
                        If u = 0 Then
                            strPropidList = "♠"
                            strPropvalList = "♠"
                        Else
                            strPropidList = strPropidList & "♠"
                            strPropvalList = strPropvalList & "♠"
                        End If
                    Next
                    UpdateFilfolderDynamicData(strPropidList, strPropvalList)

                Else   'Some master property values are present along with blank values which we need to remove

                    '--------------------------------------------------------------------------------
                    'purpose of this part of code is to modify the insert-update-delete properties code in such a way that it fetches master properties
                    'that are specified, and other properties present in container/fileproperties/folderserved live are not updated 
                    Dim arrayLiveProp As New ArrayList
                    arrayLiveProp = GetLiveMasterPropIDs() 'get propertyids of masters which are used by live profiles

                    For z As Int16 = 0 To gvProfile.RowCount - 1
                        'if ((live profile is used and profileproperty is used by live) or live profile is not used) and propertyvalue is not blank then add its propertyid in strPropIds and propertyvalue to strPropValues
                        If (((blnIsLive_Profile = True) And (arrayLiveProp.Contains(gvProfile.GetRowCellValue(z, "PROPERTYID").ToString))) Or (blnIsLive_Profile = False)) AndAlso (gvProfile.GetRowCellValue(z, "PROPERTYVALUE").ToString.Trim <> "") Then

                            ' strPropIds starts as Nothing, which VB treats as equal to "", so the
                            ' first ID is stored without a leading separator.
                            If strPropIds = "" Then
                                ' IDs and values are appended in step, so the Nth ID pairs with
                                ' the Nth value. Example: non-live rows P1="x", P2="", P3="y" give
                                ' "P1♠P3" and "x♠y".
                                strPropIds = gvProfile.GetRowCellValue(z, "PROPERTYID")
                            Else
                                strPropIds = strPropIds & "♠" & gvProfile.GetRowCellValue(z, "PROPERTYID")
                            End If

                            If strPropValues = "" Then
                                ' DATE values are stored in the String_to_Date form, and every
                                ' other type is stored trimmed.
                                If gvProfile.GetRowCellValue(z, "DATATYPE").ToString.ToUpper(Cl_En) = "DATE" Then
                                    If gvProfile.GetRowCellValue(z, "PROPERTYVALUE").ToString.Trim <> "" Then
                                        strPropValues = String_to_Date(gvProfile.GetRowCellValue(z, "PROPERTYVALUE"))
                                    Else
                                        strPropValues = strPropValues
                                    End If
                                Else
                                    strPropValues = gvProfile.GetRowCellValue(z, "PROPERTYVALUE").ToString.Trim
                                End If
                            Else
                                If gvProfile.GetRowCellValue(z, "DATATYPE").ToString.ToUpper(Cl_En) = "DATE" Then
                                    If gvProfile.GetRowCellValue(z, "PROPERTYVALUE").ToString.Trim <> "" Then
                                        strPropValues = strPropValues & "♠" & String_to_Date(gvProfile.GetRowCellValue(z, "PROPERTYVALUE"))
                                    Else
                                        strPropValues = strPropValues & "♠"
                                    End If
                                Else
                                    If gvProfile.GetRowCellValue(z, "PROPERTYVALUE").ToString.Trim <> "" Then
                                        strPropValues = strPropValues & "♠" & gvProfile.GetRowCellValue(z, "PROPERTYVALUE").ToString.Trim
                                    Else
                                        strPropValues = strPropValues & "♠"
                                    End If
                                End If
                            End If
                        End If
                    Next
                    ' A closing ♠ is added to both lists, so the example becomes "P1♠P3♠" and
                    ' "x♠y♠". If no row qualifies, both lists are just "♠".
                    strPropIds = strPropIds & "♠"
                    strPropValues = strPropValues & "♠"
                    ' The dynamic data is updated before the old property rows are deleted and
                    ' rewritten through the stored procedure.
                    UpdateFilfolderDynamicData(strPropIds, strPropValues)
                    '----------------------------------------------------------------------------------
                    If Path.GetFileName(strFlFldrId).ToUpper(Cl_En).StartsWith("FL") Then
                        ' Every existing property row for this ID is deleted first, and the
                        ' procedure call below writes the new set from the lists.
                        strQry = "DELETE FROM FILEPROPERTIES WHERE FILEID='" & Replace(Path.GetFileName(strFlFldrId), "'", "''") & "'"
                    Else
                        strQry = "DELETE FROM FOLDERPROPERTIES WHERE FOLDERID='" & Replace(Path.GetFileName(strFlFldrId), "'", "''") & "'"
                    End If
                    ObjDB.cmdExecuteNonQuery(strQry, Nothing, Nothing, Nothing, Nothing)

                    ' New lists replace the shared ones, so nothing left from earlier calls is
                    ' sent to the procedure.
                    arrParam1 = New ArrayList
                    arrValue1 = New ArrayList

                    arrParam1.Add("PROPERTYID")
                    arrParam1.Add("PROPERTYVALUE")
                    arrParam1.Add("FILEID")
                    arrParam1.Add("PROFILEID")
                    arrParam1.Add("USERID")

                    arrValue1.Add(strPropIds)
                    arrValue1.Add(strPropValues)
                    arrValue1.Add(Path.GetFileName(strFlFldrId))
                    arrValue1.Add(objval)
                    arrValue1.Add(strUserID)
                    ' The procedure receives both ♠ lists whole, together with the file-name part
                    ' of the ID, the profile and the user.
                    ObjDB.storeProcedureNonQuery("UPDATEFILEFOLDERPROPERTY", arrParam1, arrValue1)

                    arrParam1.Clear()
                    arrValue1.Clear()

                    If logText <> "" Then
                        Dim e1 As New Audit_Event_Args
                        e1.fid = Path.GetFileName(strFlFldrId)
                        e1.AuditLog = logText
                        RaiseEvent AuditTrailProfileProperty(e1)
                    End If

                End If

                ' Works on a copy so that dtProp keeps its display form. The ADD and MINUS columns
                ' are dropped before the rows reach Save_Org_Values.
                dt1 = New DataTable
                dt1 = dtProp.Copy()
                If dt1.Columns.Contains("ADD") Then
                    dt1.Columns.Remove(dt1.Columns("ADD"))
                End If
                If dt1.Columns.Contains("MINUS") Then
                    dt1.Columns.Remove(dt1.Columns("MINUS"))
                End If
                Dim dr As DataRow
                For Each dr In dt1.Rows
                    If dr("DATATYPE").ToString.ToUpper(Cl_En) = "DATE" Then
                        ' Blank dates are skipped because String_to_Date is only applied to
                        ' non-empty values.
                        If (dr("PROPERTYVALUE").ToString Is Nothing) Or (dr("PROPERTYVALUE").ToString = "") Then
                            Continue For
                        End If
                        ' The date conversion changes only the copy.
                        dr("PROPERTYVALUE") = String_to_Date(dr("PROPERTYVALUE"))
                    End If
                Next
                ' Receives the copy with its DATE values converted, together with the selected
                ' profile.
                Save_Org_Values(dt1, objval)

                ' Undoes the date changes made in the copy after Save_Org_Values has used it.
                ' dtProp is untouched because dt1 is a separate copy.
                dt1.RejectChanges()

                save_Property = True
                ' Editing is switched off only after a save has finished.
                AllowEdit = False

                ' The event passes the file-name part of the ID and dtProp, not the converted
                ' copy.
                RaiseEvent SavePropertyColumns(Path.GetFileName(strFlFldrId), dtProp)
            End If
        Catch ex As Exception
            ' Any failure in the steps above ends here. Steps already written to the database are
            ' not undone, and the result stays False.
            WriteLog(ex.ToString)
            ' The full exception text is shown only when show_error is set; otherwise it is only
            ' logged.
            If show_error Then
                MsgBox(ex.ToString)
            End If
        End Try
    End Function

End Class
