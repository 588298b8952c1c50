' Manages two parts of the open-vault form: a most-recently-used list of document names, and a
' grid of index properties for the chosen profile. The name list lives in dtFileName.
' FillMruFileName copies it into an MRUEdit, and Update_Dtfilename adds each newly typed name,
' trims the list to 25 entries and saves it. Picking a profile loads its properties into dtProp
' and its dependency rules into dtExt_prop. setPropGridColumns then shows the properties as an
' Index/Value grid. When a lookup editor in that grid closes, dependent property values are
' refilled from dtExt_prop.
Option Explicit On

Imports System.ComponentModel
Imports DevExpress.XtraEditors
Imports VB = Microsoft.VisualBasic
Imports DevExpress.XtraEditors.CheckedListBoxControl
Imports DelegatePattern.DelegateClass
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraBars
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.Utils
Imports System.Net.Mail
Imports GalbeRio
Imports MelraNexApp
Partial Public Class frmOpenvault
    Inherits DevExpress.XtraEditors.XtraForm


    ''' <summary>
    ''' Appends the first column of every dtFileName row to the editor's items without clearing them
    ''' first, so each call adds the whole list again. BeginUpdate and EndUpdate batch the additions
    ''' into one repaint.
    ''' </summary>
    Public Sub FillMruFileName(ByRef mru As DevExpress.XtraEditors.MRUEdit)
        Try
            mru.Properties.BeginUpdate()
            For Each rowRecentFiles As DataRow In dtFileName.Rows
                mru.Properties.Items.Add(rowRecentFiles.Item(0).ToString())
            Next
            mru.Properties.EndUpdate()
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then
                MessageBox.Show(ex.ToString)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Names are recorded only when the form was opened from the Client caller; other callers
    ''' validate without touching the saved list.
    ''' </summary>
    Private Sub MruFilename_Validating(sender As Object, e As CancelEventArgs) Handles MruFilename.Validating
        Try
            If IntCallFrom = modOpenvault.OpenVaultCallFrom.Client Then
                Update_Dtfilename(MruFilename)
            End If
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then
                MessageBox.Show(ex.ToString)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' A name that is blank after trimming, or one already in dtFileName, leaves the list unchanged
    ''' and skips the save. Otherwise the name is appended as the newest row.
    ''' </summary>
    Public Sub Update_Dtfilename(ByRef mrusr As DevExpress.XtraEditors.MRUEdit)
        Try
            If mrusr.Text.Trim = "" Then
                Exit Sub
            End If
            Dim drImage As DataRow()
            ' Single quotes are doubled so a name like O'Neil forms a valid DataTable filter
            ' literal.
            drImage = dtFileName.Select("DOCNAME='" & Replace(mrusr.Text.Trim, "'", "''") & "'")
            If drImage.Count > 0 Then
                Exit Sub
            Else
                Dim drImage2 As DataRow = dtFileName.NewRow
                drImage2(0) = mrusr.Text.Trim
                dtFileName.Rows.Add(drImage2)
                dtFileName.AcceptChanges()
            End If
            Dim strValue As String
            ' The cap is 25. Adding the 26th name deletes row 0, the oldest entry, and
            ' AcceptChanges removes that row for good, leaving 25.
            If dtFileName.Rows.Count > 25 Then
                strValue = dtFileName.Rows(0).Item(0)
                dtFileName.Rows(0).Delete()
                dtFileName.AcceptChanges()
                Dim j As Integer
                ' Scans the editor's items from the end and removes the first one whose trimmed
                ' text matches the dropped name. This keeps the dropdown in step with the table.
                For j = mrusr.Properties.Items.Count - 1 To 0 Step -1
                    If mrusr.Properties.Items(j).ToString.Trim = strValue.Trim Then
                        mrusr.Properties.Items.Remove(mrusr.Properties.Items(j))
                        Exit For
                    End If
                Next
            End If
            Call Save_dtFileName()
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then
                MessageBox.Show(ex.ToString)
            End If
        End Try

    End Sub

    Private Sub lvdrfl_ColumnWidthChanging(sender As Object, e As ColumnWidthChangingEventArgs) Handles lvdrfl.ColumnWidthChanging
        Try
            ' During a search, columns 1 to 6 are pinned at zero width; otherwise only columns 4
            ' to 6 are. Cancelling the change keeps those columns hidden when the user drags a
            ' divider.
            If blnSearch AndAlso (e.ColumnIndex = 1 Or e.ColumnIndex = 2 Or e.ColumnIndex = 3 Or e.ColumnIndex = 4 Or e.ColumnIndex = 5 Or e.ColumnIndex = 6) Then
                e.NewWidth = 0
                e.Cancel = True
            ElseIf e.ColumnIndex = 4 Or e.ColumnIndex = 5 Or e.ColumnIndex = 6 Then
                e.NewWidth = 0
                e.Cancel = True
            Else
                e.Cancel = False
            End If
        Catch ex As Exception
            WriteLogError(LogLocation.Client, ex)
        End Try
    End Sub

    Private Sub lkpProfile_EditValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lkpProfile.EditValueChanged

        Try
            ' Clears the record of dependent lookups already filled, since they belonged to the
            ' previous profile.
            arrDepUserGrpFilled.Clear()
            ' PF-999 unbinds the grid instead of loading properties.
            If lkpProfile.EditValue <> "PF-999" Then
                Dim strSql As String
                ' Each property row starts with an empty PROPERTYVALUE for the user to fill. The
                ' mask columns come from a LEFT JOIN, so they are null for properties without a
                ' mask. Rows follow SEQUENCE order.
                strSql = "SELECT  PROFILENAME, PROFILEDESC, PROPERTYNAME, PROPERTYDESC, ISLIVE, DATATYPE, '' AS PROPERTYVALUE," & _
                " PP.PROFILEID, PR.PROPERTYID, PR.PROPERTYFLAG, PR.INHERITED, PR.DYNAMIC_TAGS," & _
                "PR.LOCKED, " & _
                "MI.MASKID, MI.MASKNAME, MI.MASKTYPE, MI.EDITMASK, MI.SAMPLE" & _
                " FROM PROFILE PF INNER JOIN PROFILEPROPERTIES PP ON PF.PROFILEID=PP.PROFILEID INNER JOIN PROPERTIES PR ON" & _
                " PP.PROPERTYID=PR.PROPERTYID" & _
                " LEFT OUTER JOIN MASK MI ON PR.MASKID=MI.MASKID" & _
                " WHERE PF.PROFILEID='" & Replace(lkpProfile.EditValue.ToString(), "'", "''") & "' ORDER BY SEQUENCE"
                dtProp = objDB.cmdDataTable(strSql)
                ' CRITERIA and PROPERTYVALUE1 are added empty here; setPropGridColumns hides them
                ' and expects both to exist.
                dtProp.Columns.Add("CRITERIA")
                dtProp.Columns.Add("PROPERTYVALUE1")
                dtProp.AcceptChanges()
                ' Loads the dependency rules for this profile. repLkpupEdit_Closed checks whether
                ' this table has rows to decide whether closing a lookup refills dependent
                ' properties.
                dtExt_prop = objDB.cmdDataTable("SELECT ID,PROFILEID,PROPERTYIDS,DEPENDENTON,QUERY,LOOKUP,DSNNAME, INDEXRELATION" & " FROM EXT_PROFILE_DETAIL WHERE PROFILEID = '" & Replace(lkpProfile.EditValue.ToString(), "'", "''") & "'")
                setPropGridColumns(dtProp)
            Else
                gdProfile.DataSource = Nothing
            End If
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error = True Then
                MsgBox(ex.ToString)
            End If
        End Try
    End Sub
    Private Sub setPropGridColumns(ByRef dttemp As DataTable)
        Try
            gdProfile.DataSource = dttemp
            ' Columns(name) returns Nothing for an absent column, so Contains is false and the
            ' guard skips it. The unguarded lines further down assume columns that dtProp always
            ' supplies.
            If gvProfile.Columns.Contains(gvProfile.Columns("PROFILEDESC")) = True Then
                gvProfile.Columns("PROFILEDESC").Visible = False
            End If
            If gvProfile.Columns.Contains(gvProfile.Columns("PROPERTYDESC")) = True Then
                gvProfile.Columns("PROPERTYDESC").Visible = False
            End If
            If gvProfile.Columns.Contains(gvProfile.Columns("PROFILENAME")) = True Then
                gvProfile.Columns("PROFILENAME").Visible = False
            End If
            If gvProfile.Columns.Contains(gvProfile.Columns("PROFILEID")) = True Then
                gvProfile.Columns("PROFILEID").Visible = False
            End If
            If gvProfile.Columns.Contains(gvProfile.Columns("FOLDERFILEID")) = True Then
                gvProfile.Columns("FOLDERFILEID").Visible = False
            End If
            If gvProfile.Columns.Contains(gvProfile.Columns("MASKID")) = True Then
                gvProfile.Columns("MASKID").Visible = False
            End If
            If gvProfile.Columns.Contains(gvProfile.Columns("MASKNAME")) = True Then
                gvProfile.Columns("MASKNAME").Visible = False
            End If
            If gvProfile.Columns.Contains(gvProfile.Columns("MASKTYPE")) = True Then
                gvProfile.Columns("MASKTYPE").Visible = False
            End If
            If gvProfile.Columns.Contains(gvProfile.Columns("EDITMASK")) = True Then
                gvProfile.Columns("EDITMASK").Visible = False
            End If
            If gvProfile.Columns.Contains(gvProfile.Columns("SAMPLE")) = True Then
                gvProfile.Columns("SAMPLE").Visible = False
            End If
            If gvProfile.Columns.Contains(gvProfile.Columns("PROPERTYFLAG")) = True Then
                gvProfile.Columns("PROPERTYFLAG").Visible = False
            End If
            If gvProfile.Columns.Contains(gvProfile.Columns("DYNAMIC_TAGS")) = True Then
                gvProfile.Columns("DYNAMIC_TAGS").Visible = False
            End If

            If gvProfile.Columns.Contains(gvProfile.Columns("INHERITED")) = True Then
                gvProfile.Columns("INHERITED").Visible = False
            End If
            If gvProfile.Columns.Contains(gvProfile.Columns("LOCKED")) = True Then
                gvProfile.Columns("LOCKED").Visible = False
            End If

            If gvProfile.Columns.Contains(gvProfile.Columns("ISLIVE")) = True Then
                gvProfile.Columns("ISLIVE").Visible = False
            End If

            ' With dtProp bound, every column is hidden except PROPERTYNAME and PROPERTYVALUE.
            ' Those two are shown as a read-only, unfocusable "Index" column of fixed width 150,
            ' followed by an editable "Value" column.
            gvProfile.Columns("DATATYPE").Visible = False
            gvProfile.Columns("PROPERTYID").Visible = False
            gvProfile.Columns("CRITERIA").Visible = False
            gvProfile.Columns("PROPERTYVALUE1").Visible = False
            gvProfile.Columns("PROPERTYNAME").OptionsColumn.AllowEdit = False
            gvProfile.Columns("PROPERTYNAME").OptionsColumn.AllowSize = False
            gvProfile.Columns("PROPERTYNAME").OptionsColumn.AllowFocus = False
            gvProfile.Columns("PROPERTYVALUE").OptionsColumn.AllowEdit = True
            gvProfile.Columns("PROPERTYVALUE").OptionsColumn.AllowFocus = True
            gvProfile.Columns("PROPERTYNAME").Width = 150
            gvProfile.Columns("PROPERTYNAME").Caption = "Index"
            gvProfile.Columns("PROPERTYVALUE").Caption = "Value"
            gvProfile.Columns("PROPERTYNAME").VisibleIndex = 1
            gvProfile.Columns("PROPERTYVALUE").VisibleIndex = 2

            gdProfile.Refresh()
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error = True Then
                MsgBox(ex.ToString)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Loads a property's stored values into a dslkpstatic table named after the property id. The
    ''' same value is returned twice, as P2 and P1, sorted alphabetically.
    ''' </summary>
    Private Sub Filldslkpstatic(ByVal strpropid As String)
        Dim strsql As String
        strsql = "SELECT PID, PROPERTYVALUE P2,PROPERTYVALUE P1  FROM PROPERTYVALUE WHERE PROPERTYID ='" & Replace(strpropid, "'", "''") & "' ORDER BY PROPERTYVALUE"
        objDB.cmdDataset(strsql, dslkpstatic, strpropid)

        ' The Edit column is added only when missing, so reloading the same property does not fail
        ' on a duplicate column.
        If Not dslkpstatic.Tables(strpropid).Columns.Contains("Edit") Then
            dslkpstatic.Tables(strpropid).Columns.Add("Edit")
        End If
        dslkpstatic.Tables(strpropid).AcceptChanges()
    End Sub

    ''' <summary>
    ''' Expects a yyyy-MM-dd prefix and reads characters 0-3, 5-6 and 8-9, ignoring the separators
    ''' and anything after position 9. The substrings become integers through implicit conversion.
    ''' </summary>
    Private Function ConvertISODate(ByVal str As String) As DateTime
        Try
            Dim strYr As String = str.Substring(0, 4)
            Dim strMon As String = str.Substring(5, 2)
            Dim strDay As String = str.Substring(8, 2)
            Dim dt As New DateTime(strYr, strMon, strDay)
            Return dt
        Catch ex As Exception
            ' A string that is too short or not numeric, or that names an impossible date, lands
            ' here. Nothing then yields DateTime's default value rather than a null.
            Return Nothing
        End Try
    End Function


    ''' <summary>
    ''' Shared by the static, general and user-group lookup editors. The two branches exclude each
    ''' other because both test the row count of dtExt_prop.
    ''' </summary>
    Private Sub repLkpupEdit_Closed(sender As Object, e As DevExpress.XtraEditors.Controls.ClosedEventArgs) Handles replkpedit_static.Closed, repLkpupEdit.Closed, repLkpupEdit_UG.Closed
        Try
            ' A fresh list for each close, handed to FillDepenPropVal to track which properties it
            ' has already loaded during this refill.
            Dim alreadyLoaded As New ArrayList()
            Dim repLULEdit As GridLookUpEdit = CType(sender, GridLookUpEdit)
            If dtExt_prop.Rows.Count > 0 Then
                Dim strPrpid As String
                strPrpid = gvProfile.GetFocusedRowCellValue("PROPERTYID")
                ' Passes the property id of the focused grid row and the value just chosen, so
                ' properties that depend on it can be reloaded. CloseEditor then commits the
                ' chosen value to the row.
                FillDepenPropVal(strPrpid, Convert.ToString(repLULEdit.EditValue), alreadyLoaded)
                gvProfile.CloseEditor()
            End If
            If dtExt_prop.Rows.Count = 0 Then
                ' With no dependency rules, a column error leaves the editor open so the invalid
                ' value is not committed.
                If gvProfile.HasColumnErrors Then Exit Sub
                gvProfile.CloseEditor()
            End If
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error = True Then
                MsgBox(ex.ToString)
            End If
        End Try
    End Sub

End Class
