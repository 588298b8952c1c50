' Handles a change of property in lkpExtraAddIndexes by reading that property's DATATYPE from the
' lookup's own DataTable and rebuilding the txtExtraAddValue lookup to offer values for it. TEXT,
' STATIC and NUMERIC properties get their stored values from the PROPERTYVALUE table. EXTERNAL
' properties get theirs by fetching a query text from EXTERNAL_PROPERTIES and running it through
' the GETVALUES stored procedure. In each case the rows land in a DataSet table named after the
' property id, a blank row is put first, and the ProcessNewValue handler is attached again. The
' type stays in strdatatype after the handler returns, and any exception is written to the client
' or server log instead of being raised.
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Controls
Imports dvAttachment
Imports Microsoft.Win32.TaskScheduler
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraBars
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports GalbeRio
Imports GalbeRio.ModMain
Partial Public Class obveFen
    Inherits System.Windows.Forms.UserControl

    Private Sub lkpExtraAddIndexes_EditValueChanged(sender As Object, e As EventArgs) Handles lkpExtraAddIndexes.EditValueChanged
        Try
            ' cmbExtraISorISnot is enabled before anything else, so it stays enabled even if the
            ' rebuild below throws.
            cmbExtraISorISnot.Enabled = True
            Dim ds As New DataSet
            ' Finds the chosen property's row by comparing PROPERTYID with the lookup's EditValue.
            ' If the lookup's DataSource is not a DataTable, TryCast yields Nothing and the
            ' resulting exception goes to the Catch block.
            Dim ptrow = From n In TryCast(lkpExtraAddIndexes.Properties.DataSource, DataTable).AsEnumerable Where n("PROPERTYID") = lkpExtraAddIndexes.EditValue Select n
            If ptrow.Count > 0 Then
                ' When several rows match, the last DATATYPE wins. When none match, strdatatype
                ' is cleared so no branch below refills the picker.
                For Each ReadPTableRow In ptrow
                    strdatatype = ReadPTableRow("DATATYPE")
                Next
            Else
                strdatatype = String.Empty
            End If
            ' The upper-cased text is compared, so a DATATYPE of "Text" or "numeric" also matches.
            ' Any type outside the listed ones leaves txtExtraAddValue exactly as it was.
            If strdatatype.ToUpper(Cl_En) = "TEXT" Or strdatatype.ToUpper(Cl_En) = "STATIC" Or strdatatype.ToUpper(Cl_En) = "NUMERIC" Then
                ' The data source and columns are cleared first so that columns from the
                ' previously chosen property do not survive into the rebuilt picker.
                txtExtraAddValue.Properties.DataSource = Nothing
                txtExtraAddValue.Properties.Columns.Clear()
                txtExtraAddValue.Properties.PopulateColumns()
                ' PROPERTYVALUE is selected twice, under the aliases P2 and P1, so the value and
                ' display columns carry the same text. Doubling single quotes keeps a property id
                ' containing ' inside the string literal: O'K becomes O''K.
                Dim strsSQL As String = "SELECT PID, PROPERTYVALUE P2,PROPERTYVALUE P1 FROM PROPERTYVALUE WHERE PROPERTYID ='" & Replace(CStr(lkpExtraAddIndexes.EditValue), "'", "''") & "' ORDER BY PROPERTYVALUE"
                ' The property id is passed as the table name, which is why every later step reads
                ' ds.Tables(lkpExtraAddIndexes.EditValue).
                objDB.cmdDataset(strsSQL, ds, lkpExtraAddIndexes.EditValue)

                ' A blank first row with PID 0 and empty texts puts an empty choice at the top of
                ' the list, ahead of the sorted values.
                Dim blankRow As DataRow = ds.Tables(lkpExtraAddIndexes.EditValue).NewRow
                blankRow("PID") = 0
                blankRow("P1") = ""
                blankRow("P2") = ""
                ds.Tables(lkpExtraAddIndexes.EditValue).Rows.InsertAt(blankRow, 0)

                txtExtraAddValue.Properties.DataSource = ds.Tables(lkpExtraAddIndexes.EditValue)
                ' Lookup columns are added in the order P2, P1, PID, so the indexes 0 to 2 used on
                ' Properties.Columns below follow that order, not the table's order.
                txtExtraAddValue.Properties.Columns.Add(New DevExpress.XtraEditors.Controls.LookUpColumnInfo(ds.Tables(lkpExtraAddIndexes.EditValue).Columns(1).ToString))
                txtExtraAddValue.Properties.Columns.Add(New DevExpress.XtraEditors.Controls.LookUpColumnInfo(ds.Tables(lkpExtraAddIndexes.EditValue).Columns(2).ToString))
                txtExtraAddValue.Properties.Columns.Add(New DevExpress.XtraEditors.Controls.LookUpColumnInfo(ds.Tables(lkpExtraAddIndexes.EditValue).Columns(0).ToString))
                txtExtraAddValue.Properties.Columns(0).Caption = "PID"
                txtExtraAddValue.Properties.Columns(1).Caption = My.Resources.AESproname
                txtExtraAddValue.Properties.Columns(2).Caption = My.Resources.AESproname
                ' Hiding PID and P2 by name leaves P1 as the only visible column. P1 is displayed
                ' and P2 is stored as the value, so the selected value is the property text itself
                ' rather than its PID.
                txtExtraAddValue.Properties.Columns(ds.Tables(lkpExtraAddIndexes.EditValue).Columns(0).ToString).Visible = False
                txtExtraAddValue.Properties.Columns(ds.Tables(lkpExtraAddIndexes.EditValue).Columns(1).ToString).Visible = False
                txtExtraAddValue.Properties.DisplayMember = ds.Tables(lkpExtraAddIndexes.EditValue).Columns(2).ToString
                txtExtraAddValue.Properties.ValueMember = ds.Tables(lkpExtraAddIndexes.EditValue).Columns(1).ToString
                txtExtraAddValue.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.Standard
                txtExtraAddValue.Properties.ImmediatePopup = False
                txtExtraAddValue.Properties.AutoHeight = False
                txtExtraAddValue.Properties.CaseSensitiveSearch = False
                ' The row count includes the blank row. For example, 4 stored values give 5 rows
                ' and a 5-row dropdown, while 6 values give 7 rows and a 7-row dropdown.
                If ds.Tables(lkpExtraAddIndexes.EditValue).Rows.Count < 7 Then
                    txtExtraAddValue.Properties.DropDownRows = 5
                Else
                    txtExtraAddValue.Properties.DropDownRows = 7
                End If
                txtExtraAddValue.Properties.HotTrackItems = True
                txtExtraAddValue.Properties.NullText = ""
                txtExtraAddValue.Properties.ReadOnly = False
                txtExtraAddValue.Properties.ShowFooter = False
                txtExtraAddValue.Properties.ShowHeader = False
                txtExtraAddValue.Properties.SortColumnIndex = 3

                ' Removing the handler before adding it stops repeated selections from stacking
                ' extra subscriptions of txtExtraAddValue_ProcessNewValue. RemoveHandler on a
                ' handler that is not attached does nothing.
                RemoveHandler txtExtraAddValue.ProcessNewValue, AddressOf txtExtraAddValue_ProcessNewValue
                AddHandler txtExtraAddValue.ProcessNewValue, AddressOf txtExtraAddValue_ProcessNewValue

            ElseIf strdatatype.ToUpper(Cl_En) = "EXTERNAL" Then
                txtExtraAddValue.Properties.DataSource = Nothing
                txtExtraAddValue.Properties.Columns.Clear()
                txtExtraAddValue.Properties.PopulateColumns()
                ' The EXTERNAL_PROPERTIES row holds the query text for this property. It is passed
                ' unchanged to GETVALUES as its QUERY parameter, and the procedure's result
                ' becomes the list.
                Dim strqyer As String = objDB.cmdExecuteScalar("SELECT QUERY FROM EXTERNAL_PROPERTIES WHERE PROPERTYID='" & Replace(CStr(lkpExtraAddIndexes.EditValue), "'", "''") & "'", False)
                Dim paramName_Ar As ArrayList = New ArrayList
                Dim paramValue_Ar As ArrayList = New ArrayList
                paramName_Ar.Add("QUERY")
                paramValue_Ar.Add(strqyer)

                ' ds is replaced by the DataSet that storeProcedureDataset returns, again with the
                ' result table named after the property id.
                ds = objDB.storeProcedureDataset("GETVALUES", paramName_Ar, paramValue_Ar, lkpExtraAddIndexes.EditValue, Nothing, Nothing, Nothing)

                ' This blank row is left with every field DBNull, unlike the PID 0 row used for
                ' stored values.
                Dim blankRow As DataRow = ds.Tables(lkpExtraAddIndexes.EditValue).NewRow
                ds.Tables(lkpExtraAddIndexes.EditValue).Rows.InsertAt(blankRow, 0)


                txtExtraAddValue.Properties.DataSource = ds.Tables(lkpExtraAddIndexes.EditValue)
                ' Only the result's first column is bound, serving as the visible column, the
                ' display member and the value member, so any further columns GETVALUES returns
                ' are neither shown nor stored.
                txtExtraAddValue.Properties.Columns.Add(New DevExpress.XtraEditors.Controls.LookUpColumnInfo(ds.Tables(lkpExtraAddIndexes.EditValue).Columns(0).ToString))
                txtExtraAddValue.Properties.Columns(0).Caption = "PID"
                txtExtraAddValue.Properties.Columns(ds.Tables(lkpExtraAddIndexes.EditValue).Columns(0).ToString).Visible = True
                txtExtraAddValue.Properties.DisplayMember = ds.Tables(lkpExtraAddIndexes.EditValue).Columns(0).ToString
                txtExtraAddValue.Properties.ValueMember = ds.Tables(lkpExtraAddIndexes.EditValue).Columns(0).ToString
                txtExtraAddValue.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.Standard
                txtExtraAddValue.Properties.ImmediatePopup = False
                txtExtraAddValue.Properties.AutoHeight = False
                txtExtraAddValue.Properties.CaseSensitiveSearch = False
                ' As in the stored-values branch, the count includes the blank row, so 6 returned
                ' rows already give a 7-row dropdown.
                If ds.Tables(lkpExtraAddIndexes.EditValue).Rows.Count < 7 Then
                    txtExtraAddValue.Properties.DropDownRows = 5
                Else
                    txtExtraAddValue.Properties.DropDownRows = 7
                End If
                txtExtraAddValue.Properties.HotTrackItems = True
                txtExtraAddValue.Properties.NullText = ""
                txtExtraAddValue.Properties.ReadOnly = False
                txtExtraAddValue.Properties.ShowFooter = False
                txtExtraAddValue.Properties.ShowHeader = False
                txtExtraAddValue.Properties.SortColumnIndex = 3

                RemoveHandler txtExtraAddValue.ProcessNewValue, AddressOf txtExtraAddValue_ProcessNewValue
                AddHandler txtExtraAddValue.ProcessNewValue, AddressOf txtExtraAddValue_ProcessNewValue

            ElseIf strdatatype.ToUpper(Cl_En) = "NUMERIC" Then
                Dim dt As New DataTable(lkpExtraAddIndexes.EditValue)
                Dim dc1 As New DataColumn("PID")
                Dim dc2 As New DataColumn("P1")
                Dim dc3 As New DataColumn("P2")
                dt.Columns.Add(dc1)
                dt.Columns.Add(dc2)
                dt.Columns.Add(dc3)
                ds.Tables.Add(dt)
                Dim blankRow As DataRow = ds.Tables(lkpExtraAddIndexes.EditValue).NewRow
                blankRow("PID") = 0
                blankRow("P1") = ""
                blankRow("P2") = ""
                ds.Tables(lkpExtraAddIndexes.EditValue).Rows.InsertAt(blankRow, 0)

                txtExtraAddValue.Properties.Columns.Clear()
                txtExtraAddValue.Properties.DataSource = ds.Tables(lkpExtraAddIndexes.EditValue)
                txtExtraAddValue.Properties.DataSource = ds.Tables(lkpExtraAddIndexes.EditValue)
                txtExtraAddValue.Properties.Columns.Add(New DevExpress.XtraEditors.Controls.LookUpColumnInfo(ds.Tables(lkpExtraAddIndexes.EditValue).Columns(1).ToString))
                txtExtraAddValue.Properties.Columns.Add(New DevExpress.XtraEditors.Controls.LookUpColumnInfo(ds.Tables(lkpExtraAddIndexes.EditValue).Columns(2).ToString))
                txtExtraAddValue.Properties.Columns.Add(New DevExpress.XtraEditors.Controls.LookUpColumnInfo(ds.Tables(lkpExtraAddIndexes.EditValue).Columns(0).ToString))
                txtExtraAddValue.Properties.Columns(0).Caption = "PID"
                txtExtraAddValue.Properties.Columns(1).Caption = My.Resources.AESproname
                txtExtraAddValue.Properties.Columns(2).Caption = My.Resources.AESproname
                txtExtraAddValue.Properties.Columns(ds.Tables(lkpExtraAddIndexes.EditValue).Columns(0).ToString).Visible = False
                txtExtraAddValue.Properties.Columns(ds.Tables(lkpExtraAddIndexes.EditValue).Columns(1).ToString).Visible = False
                txtExtraAddValue.Properties.DisplayMember = ds.Tables(lkpExtraAddIndexes.EditValue).Columns(2).ToString
                txtExtraAddValue.Properties.ValueMember = ds.Tables(lkpExtraAddIndexes.EditValue).Columns(1).ToString
                txtExtraAddValue.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.Standard
                txtExtraAddValue.Properties.ImmediatePopup = False
                txtExtraAddValue.Properties.AutoHeight = False
                txtExtraAddValue.Properties.CaseSensitiveSearch = False
                If ds.Tables(lkpExtraAddIndexes.EditValue).Rows.Count < 7 Then
                    txtExtraAddValue.Properties.DropDownRows = 5
                Else
                    txtExtraAddValue.Properties.DropDownRows = 7
                End If
                txtExtraAddValue.Properties.HotTrackItems = True
                txtExtraAddValue.Properties.NullText = ""
                txtExtraAddValue.Properties.ReadOnly = False
                txtExtraAddValue.Properties.ShowFooter = False
                txtExtraAddValue.Properties.ShowHeader = False
                txtExtraAddValue.Properties.SortColumnIndex = 3
                RemoveHandler txtExtraAddValue.ProcessNewValue, AddressOf txtExtraAddValue_ProcessNewValue
                AddHandler txtExtraAddValue.ProcessNewValue, AddressOf txtExtraAddValue_ProcessNewValue
            End If
            ' The tooltip mirrors the displayed text of the chosen property, so a name too long
            ' for the box can still be read in full.
            lkpExtraAddIndexes.ToolTip = lkpExtraAddIndexes.Text
        Catch ex As Exception
            ' Nothing is rethrown, so a failure part-way leaves txtExtraAddValue as the last
            ' completed step left it. When _controlUseAt is neither Client nor Server, the error
            ' is not logged either.
            If _controlUseAt = UseAt.Client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If
        End Try
    End Sub
End Class
