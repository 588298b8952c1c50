Imports System.ComponentModel
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid

Partial Public Class frmOpenvault
    Inherits DevExpress.XtraEditors.XtraForm

    ''' <summary>
    ''' Where the dialog is opened from. The first four match modOpenvault.OpenVaultCallFrom, which
    ''' the constructor converts to; the other names are the callers' names for the same four.
    ''' </summary>
    Public Enum OpenVaultCallFrom
        Client = 0
        Server = 1
        Retention_Client = 2
        Retention_Server = 3
        None = Client
        ClientSide = Client
        ClientLogin = Client
        DVWorkspace = Client
        AdvancedSearch = Client
        ServerSide = Server
        ServerLogin = Server
        DVReportServices = Server
        ExportData = Server
        Setting = Server
        fromOtherApps = Server
        PROPMAPPING = Server
        frmQueueSearch = Server
        LocationChooser = Server
        AES = Server
        Desktop = Retention_Client
        Site = Retention_Server
    End Enum

    Public Delegate Sub NewCabinetFolderEventHandler(ByVal blnIsFolder As Boolean, ByVal strpath As String)

    Private Enum FolderType As Short
        DrawerFolder = 3
    End Enum

    ''' <summary>
    ''' Sorts lvdrfl on one column: folders before files, size (column 2, "n KB") by number,
    ''' modified (column 3) by date, the rest as text.
    ''' </summary>
    Private Class ListViewComparer
        Implements IComparer
        Private ReadOnly m_Column As Integer
        Private ReadOnly m_Order As SortOrder

        Public Sub New(ByVal column_number As Integer, ByVal sort_order As SortOrder)
            m_Column = column_number
            m_Order = sort_order
        End Sub

        Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
            Dim item_x As ListViewItem = DirectCast(x, ListViewItem)
            Dim item_y As ListViewItem = DirectCast(y, ListViewItem)
            Dim fd_x As Boolean = CStr(item_x.Tag).StartsWith("FD")
            If fd_x <> CStr(item_y.Tag).StartsWith("FD") Then Return If(fd_x, -1, 1)
            Dim s_x As String = If(item_x.SubItems.Count > m_Column, item_x.SubItems(m_Column).Text, "")
            Dim s_y As String = If(item_y.SubItems.Count > m_Column, item_y.SubItems(m_Column).Text, "")
            Dim result As Integer
            If m_Column = 2 Then
                result = Val(s_x).CompareTo(Val(s_y))
            ElseIf m_Column = 3 AndAlso IsDate(s_x) AndAlso IsDate(s_y) Then
                result = Date.Compare(CDate(s_x), CDate(s_y))
            Else
                result = String.Compare(s_x, s_y, True)
            End If
            Return If(m_Order = SortOrder.Descending, -result, result)
        End Function
    End Class

#Region "Profile search values"
    ''' <summary>
    ''' Puts the criteria of the saved search in ds (SAVESEARCH row in Tables(0), its
    ''' SAVESEARCHPROFILE rows in Tables(1)) into the content and profile grids.
    ''' </summary>
    Private Sub SetValuesProfileSearch(ByVal ds As DataSet)
        Try
            Dim dr As DataRow = ds.Tables(0).Rows(0)
            Dim dtContent As DataTable = gdContentSearch.DataSource
            For Each drcont As DataRow In dtContent.Rows
                drcont("VALUE") = "" : drcont("CRITERIA") = "" : drcont("VALUE1") = ""
                Select Case drcont("ID").ToString
                    Case "DV0001" : drcont("VALUE") = dr("SEARCHTEXT").ToString
                    Case "DV0004" : drcont("VALUE") = dr("PS_TEXTINFILE").ToString
                    Case "DV0005" : SetDateCriteria(drcont, "VALUE", "VALUE1", dr("PS_CRDTCRITERIA").ToString, dr("PS_CRDTVALUE").ToString)
                    Case "DV0006" : SetDateCriteria(drcont, "VALUE", "VALUE1", dr("PS_MDDTCRITERIA").ToString, dr("PS_MDDTVALUE").ToString)
                    Case "DV0007" : drcont("VALUE") = dr("FLAGNAME").ToString
                    Case "DV0008" : drcont("VALUE") = dr("PS_DOCID").ToString
                End Select
            Next
            ' Without profile rows the search runs on "Any" profile.
            If dr("SPROFILE").ToString <> "1" OrElse ds.Tables.Count < 2 OrElse ds.Tables(1).Rows.Count = 0 Then
                lkpProfile.EditValue = "PF-999"
                Exit Sub
            End If
            lkpProfile.EditValue = ds.Tables(1).Rows(0)("PROFILEID").ToString
            If dtProp Is Nothing Then Exit Sub
            For Each drprof As DataRow In ds.Tables(1).Rows
                Dim drProp() As DataRow = dtProp.Select("PROPERTYID='" & drprof("PROPERTYID").ToString.Trim.Replace("'", "''") & "'")
                If drProp.Length > 0 Then
                    If drProp(0)("DATATYPE").ToString.ToUpper(Cl_En) = "DATE" Then
                        SetDateCriteria(drProp(0), "PROPERTYVALUE1", "PROPERTYVALUE", drprof("CRITERIA").ToString, drprof("PROPERTYVALUE").ToString)
                    Else
                        drProp(0)("PROPERTYVALUE") = drprof("PROPERTYVALUE").ToString
                        drProp(0)("CRITERIA") = drprof("CRITERIA").ToString
                    End If
                End If
            Next
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then MessageBox.Show(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Sets a date criterion on a grid row: CRITERIA holds the criterion, valueColumn the value the
    ''' search takes and textColumn the text shown, e.g. "Greater than 12/31/2026".
    ''' </summary>
    Private Sub SetDateCriteria(ByVal dr As DataRow, ByVal textColumn As String, ByVal valueColumn As String, ByVal strCriteria As String, ByVal strValue As String)
        dr("CRITERIA") = strCriteria
        If strCriteria = "" OrElse strValue = "" Then
            dr(textColumn) = "" : dr(valueColumn) = ""
            Exit Sub
        End If
        Dim strText As String = strValue
        Dim drCrit() As DataRow = dtCriteria.Select("English='" & strCriteria.Replace("'", "''") & "'")
        If strCriteria = "IN" Then
            Dim drDate() As DataRow = dtdateProf.Select("English='" & strValue.Replace("'", "''") & "'")
            If drDate.Length > 0 Then strText = drDate(0)("Reg_Lang").ToString
        ElseIf strCriteria = "WITHIN" Then
            strText = strValue & " days"
        ElseIf IsDate(strValue) Then
            strText = CDate(strValue).ToShortDateString
        End If
        If drCrit.Length > 0 Then strText = drCrit(0)("Reg_Lang").ToString & " " & strText
        dr(textColumn) = strText
        dr(valueColumn) = strValue
    End Sub

#End Region

#Region "Search grid editors"
    Private Sub gvContentSearch_CustomRowCellEditForEditing(sender As Object, e As CustomRowCellEditEventArgs) Handles gvContentSearch.CustomRowCellEditForEditing
        Try
            If e.Column.FieldName <> "VALUE" Then Exit Sub
            Select Case gvContentSearch.GetRowCellValue(e.RowHandle, "ID").ToString
                Case "DV0005", "DV0006"
                    reppopContainerDate_srch.AllowNullInput = DevExpress.Utils.DefaultBoolean.True
                    reppopContainerDate_srch.PopupWidthMode = PopupWidthMode.UseEditorWidth
                    e.RepositoryItem = reppopContainerDate_srch
                Case "DV0007"
                    e.RepositoryItem = repimagecombo
                Case Else
                    e.RepositoryItem = reptxtedit
            End Select
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then MessageBox.Show(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Fills the date popup of a profile or content-search cell with the criterion list and the
    ''' editor for its value, set to the row's criterion and value.
    ''' </summary>
    Private Sub reppopContainerDate_QueryPopUp(sender As Object, e As CancelEventArgs) Handles reppopContainerDate.QueryPopUp, reppopContainerDate_srch.QueryPopUp
        Try
            Dim pnl As PopupContainerControl = CType(sender, PopupContainerEdit).Properties.PopupControl
            Dim blnSrch As Boolean = pnl Is objpopupcontainercontrol_srch
            Dim vw As GridView = If(blnSrch, gvContentSearch, gvProfile)
            lkpdateLookupedit.Properties.DataSource = If(blnSrch, dtdate, dtdateProf)
            If Not pnl.Controls.Contains(lkpdatecriteria) Then
                pnl.Controls.AddRange(New Control() {lkpdatecriteria, dtDateEdit, lkpdateLookupedit, spndate})
            End If
            pnl.Size = New Size(220, 60)
            lkpdatecriteria.SetBounds(5, 5, 210, 20)
            For Each ctl As Control In New Control() {dtDateEdit, lkpdateLookupedit, spndate}
                ctl.SetBounds(5, 32, 210, 20)
            Next
            Dim strCriteria As String = vw.GetFocusedRowCellValue("CRITERIA").ToString
            Dim strValue As String = vw.GetFocusedRowCellValue(If(blnSrch, "VALUE1", "PROPERTYVALUE")).ToString
            lkpdatecriteria.EditValue = If(strCriteria = "", "IS", strCriteria)
            lkpdatecriteria_EditValueChanged(lkpdatecriteria, EventArgs.Empty)
            If lkpdatecriteria.EditValue = "IN" Then
                lkpdateLookupedit.EditValue = strValue
            ElseIf lkpdatecriteria.EditValue = "WITHIN" Then
                spndate.EditValue = Val(strValue)
            ElseIf IsDate(strValue) Then
                dtDateEdit.EditValue = CDate(strValue)
            Else
                dtDateEdit.EditValue = Nothing
            End If
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then MessageBox.Show(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Shows the value editor that fits the criterion: the period list for IN, a number of days
    ''' for WITHIN and a date for the others.
    ''' </summary>
    Private Sub lkpdatecriteria_EditValueChanged(sender As Object, e As EventArgs) Handles lkpdatecriteria.EditValueChanged
        Dim strCriteria As String = If(lkpdatecriteria.EditValue Is Nothing, "", lkpdatecriteria.EditValue.ToString)
        lkpdateLookupedit.Visible = (strCriteria = "IN")
        spndate.Visible = (strCriteria = "WITHIN")
        dtDateEdit.Visible = Not (lkpdateLookupedit.Visible OrElse spndate.Visible)
    End Sub

    ''' <summary>
    ''' On closing the date popup the chosen criterion and value go to the focused row: CRITERIA,
    ''' VALUE (text) and VALUE1 (value) in the content grid, CRITERIA, PROPERTYVALUE (value) and
    ''' PROPERTYVALUE1 (text) in the profile grid. A cancelled popup changes nothing.
    ''' </summary>
    Private Sub reppopContainerDate_Closed(sender As Object, e As ClosedEventArgs) Handles reppopContainerDate.Closed, reppopContainerDate_srch.Closed
        Try
            If e.CloseMode = PopupCloseMode.Cancel Then Exit Sub
            Dim edit As PopupContainerEdit = CType(sender, PopupContainerEdit)
            Dim blnSrch As Boolean = edit.Properties.PopupControl Is objpopupcontainercontrol_srch
            Dim vw As GridView = If(blnSrch, gvContentSearch, gvProfile)
            Dim strCriteria As String = If(lkpdatecriteria.EditValue Is Nothing, "", lkpdatecriteria.EditValue.ToString)
            Dim strValue As String = ""
            If strCriteria = "IN" Then
                If lkpdateLookupedit.EditValue IsNot Nothing Then strValue = lkpdateLookupedit.EditValue.ToString
            ElseIf strCriteria = "WITHIN" Then
                If spndate.EditValue IsNot Nothing AndAlso Val(spndate.EditValue) > 0 Then strValue = CInt(Val(spndate.EditValue)).ToString
            ElseIf dtDateEdit.EditValue IsNot Nothing AndAlso IsDate(dtDateEdit.EditValue) Then
                strValue = CDate(dtDateEdit.EditValue).ToString("yyyy-MM-dd", Cl_En)
            End If
            Dim dr As DataRow = vw.GetDataRow(vw.FocusedRowHandle)
            If blnSrch Then
                SetDateCriteria(dr, "VALUE", "VALUE1", strCriteria, strValue)
                edit.EditValue = dr("VALUE")
            Else
                SetDateCriteria(dr, "PROPERTYVALUE1", "PROPERTYVALUE", strCriteria, strValue)
                edit.EditValue = dr("PROPERTYVALUE")
            End If
            vw.PostEditor()
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then MessageBox.Show(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' A value picked or typed in a profile or content-search cell goes to the grid's row at once,
    ''' so that dependent indexes and the search read it.
    ''' </summary>
    Private Sub repValue_EditValueChanged(sender As Object, e As EventArgs) Handles repDateedit.EditValueChanged, repspnedit.EditValueChanged, repLkpupEdit.EditValueChanged, repLkpupEdit_UG.EditValueChanged, replkpedit_static.EditValueChanged, reppopContainerDate.EditValueChanged, reppopContainerDate_srch.EditValueChanged
        Try
            If gvContentSearch.ActiveEditor Is sender Then
                gvContentSearch.PostEditor()
            ElseIf gvProfile.ActiveEditor Is sender Then
                gvProfile.PostEditor()
            End If
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then MessageBox.Show(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Text typed into an index lookup that is not in its list is added to the list and taken as
    ''' the value. Blank text clears the value; text over 255 characters keeps its first 255.
    ''' </summary>
    Private Sub repLkpupEdit_ProcessNewValue(sender As Object, e As ProcessNewValueEventArgs) Handles repLkpupEdit_UG.ProcessNewValue
        Try
            Dim glkup As GridLookUpEdit = CType(sender, GridLookUpEdit)
            If e.DisplayValue Is Nothing OrElse e.DisplayValue.ToString.Trim = String.Empty Then
                glkup.EditValue = Nothing
                e.Handled = True
                Exit Sub
            End If
            If e.DisplayValue.ToString.Length > 255 Then e.DisplayValue = e.DisplayValue.ToString.Substring(0, 255)
            Dim dtSource As DataTable = glkup.Properties.DataSource
            If dtSource.Select("[" & glkup.Properties.DisplayMember & "]='" & e.DisplayValue.ToString.Replace("'", "''") & "'").Length = 0 Then
                Dim drNew As DataRow = dtSource.NewRow
                drNew(glkup.Properties.DisplayMember) = e.DisplayValue.ToString
                drNew(glkup.Properties.ValueMember) = e.DisplayValue.ToString
                dtSource.Rows.Add(drNew)
            End If
            e.Handled = True
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then MessageBox.Show(ex.ToString)
        End Try
    End Sub
#End Region

    ''' <summary>
    ''' A double-click on a saved search runs it, as its favourites button does.
    ''' </summary>
    Private Sub gvSaveSearch_DoubleClick(sender As Object, e As EventArgs) Handles gvSaveSearch.DoubleClick
        Try
            If gvSaveSearch.FocusedRowHandle < 0 Then Exit Sub
            ExecuteSaveSearch(gvSaveSearch.GetFocusedRowCellValue("SSNO").ToString)
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then MessageBox.Show(ex.ToString)
        End Try
    End Sub

End Class
