' Rebuilds the value picker txtAddValue each time a property is chosen in lkpAddIndexes. The
' handler reads the chosen property's DATATYPE from the rows bound to lkpAddIndexes and stores it
' in the shared field strdatatype. It then fills txtAddValue from one of two sources: the
' PROPERTYVALUE table for TEXT, STATIC and NUMERIC properties, or a stored query run through the
' GETVALUES procedure for EXTERNAL ones. In the filled cases a blank row goes first so an empty
' choice exists, and the ProcessNewValue handler is attached again for values typed by the user.
' Any exception is logged according to _controlUseAt.
Imports System.Runtime.InteropServices
Imports DevExpress.XtraEditors
Imports System.Windows.Forms
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Columns
Imports System.Data.SqlClient
Imports System.Linq
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraRichEdit
Imports DevExpress.XtraRichEdit.Commands
Imports DevExpress.Utils.Menu
Imports DevExpress.Utils
Imports DevExpress.XtraBars
Imports DevExpress.XtraBars.Docking.Helpers
Imports MelraNexApp
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraEditors.DXErrorProvider
Imports DevExpress.Mvvm.POCO
Imports DevExpress.XtraGrid.Views.Card
Imports DevExpress.XtraGrid.Views.Layout.Handler
Imports DevExpress.Diagram.Core
Imports System.ComponentModel
Imports DevExpress.XtraGrid.Columns.GridColumn
Imports System.Linq.Dynamic
Imports DevExpress.XtraGrid.Views.Card.DataCardControl
Imports System.Drawing.Design
Imports DevExpress.XtraLayout
Imports DevExpress.Utils.Internal
Imports DevExpress.XtraRichEdit.Fields
Imports DevExpress.DataProcessing
Imports JalraVex.SystemSettingBLModule
Imports DevExpress.XtraRichEdit.Model
Imports DevExpress.Office.Utils
Imports dvAttachment.Atmt
Imports DevExpress.XtraEditors.ViewInfo
Imports System.Text.Json
Imports DevExpress.DataAccess.DataFederation
Imports DevExpress.Data.Filtering.Helpers
Imports DevExpress.XtraTab
Imports DevExpress.XtraEditors.ButtonPanel
Imports DevExpress.XtraBars.ToolbarForm
Imports DevExpress.DXperience.Demos
Imports Microsoft.Win32.TaskScheduler
Imports DevExpress.Office.Drawing
Imports DevExpress.Office.Layout
Imports DevExpress.DocumentView
Imports DevExpress.XtraRichEdit.Services
Imports GalbeRio

Partial Public Class obveFen
    Inherits System.Windows.Forms.UserControl


    Private Sub lkpAddIndexes_EditValueChanged(sender As Object, e As EventArgs) Handles lkpAddIndexes.EditValueChanged
        Try
            ' The condition combo is enabled as soon as a property is chosen, before its data type
            ' is known, and it stays enabled even if a later step throws.
            cmbISorISnot.Enabled = True
            Dim pObjDs = New DataSet
            ' Rows are matched by late-bound equality between PROPERTYID and the selected key. The
            ' query is deferred, so it is evaluated again for Count and again for the loop. If the
            ' lookup's DataSource is not a DataTable, TryCast yields Nothing and the query throws,
            ' which the Catch block handles.
            Dim rows As EnumerableRowCollection(Of DataRow) = (From q1 In TryCast(lkpAddIndexes.properties.datasource, DataTable) Where q1.Item("PROPERTYID") = lkpAddIndexes.EditValue Select q1)

            If rows.Count > 0 Then
                For Each row1 In rows
                    ' If several rows match, the last DATATYPE wins. If none match, strdatatype
                    ' is cleared so no branch below refills the picker.
                    strdatatype = row1("DATATYPE")
                Next
            Else
                strdatatype = String.Empty
            End If
            ' The stored type is upper-cased first, so values such as text or Numeric match too.
            ' Because NUMERIC is tested in this first condition, a NUMERIC property takes this
            ' database-backed branch.
            If strdatatype.ToUpper(Cl_En) = "TEXT" Or strdatatype.ToUpper(Cl_En) = "STATIC" Or strdatatype.ToUpper(Cl_En) = "NUMERIC" Then
                ' The old list is unbound and its columns are cleared before new data is bound, so
                ' columns from the previously chosen property do not linger.
                txtAddValue.properties.datasource = Nothing
                txtAddValue.properties.Columns.Clear()
                txtAddValue.properties.PopulateColumns()
                ' PROPERTYVALUE is selected twice, as P2 and P1, so one copy can be shown while
                ' the other is stored. Single quotes in the key are doubled before it is joined
                ' into the text, so O'B becomes O''B.
                Dim strSql As String = "SELECT PID, PROPERTYVALUE P2,PROPERTYVALUE P1 FROM PROPERTYVALUE WHERE PROPERTYID =" & "'" & Replace(Convert.ToString(lkpAddIndexes.EditValue), "'", "''") & "' ORDER BY PROPERTYVALUE"
                ' The property key is passed as the third argument, and every later step reads the
                ' result table from pObjDs by that same key.
                objDB.cmdDataset(strSql, pObjDs, CType(lkpAddIndexes.EditValue, String))
                ''Set BLank Values
                Dim custRow As DataRow
                ' A row with PID 0 and empty P1 and P2 is inserted at position 0, giving the list
                ' an empty first choice above the sorted values.
                custRow = pObjDs.Tables(lkpAddIndexes.EditValue).NewRow()
                custRow("PID") = 0
                custRow("P1") = ""
                custRow("P2") = ""
                pObjDs.Tables(lkpAddIndexes.EditValue).Rows.InsertAt(custRow, 0)

                With txtAddValue
                    Me.txtAddValue.Properties.DataSource = pObjDs.Tables(lkpAddIndexes.EditValue)
                    ' Picker columns are added in the order P2, P1, PID, so their positions in
                    ' txtAddValue differ from those in the table. The Visible settings below
                    ' therefore address columns by field name. Only P1 stays visible and supplies
                    ' the display text, while P2 is the stored value, and both hold the same
                    ' PROPERTYVALUE text.
                    Me.txtAddValue.Properties.Columns.Add(New DevExpress.XtraEditors.Controls.LookUpColumnInfo(pObjDs.Tables(lkpAddIndexes.EditValue).Columns(1).ToString))
                    Me.txtAddValue.Properties.Columns.Add(New DevExpress.XtraEditors.Controls.LookUpColumnInfo(pObjDs.Tables(lkpAddIndexes.EditValue).Columns(2).ToString))
                    Me.txtAddValue.Properties.Columns.Add(New DevExpress.XtraEditors.Controls.LookUpColumnInfo(pObjDs.Tables(lkpAddIndexes.EditValue).Columns(0).ToString))
                    Me.txtAddValue.Properties.Columns(0).Caption = "PID"
                    Me.txtAddValue.Properties.Columns(1).Caption = My.Resources.AESproname
                    Me.txtAddValue.Properties.Columns(2).Caption = My.Resources.AESproname
                    Me.txtAddValue.Properties.Columns(pObjDs.Tables(lkpAddIndexes.EditValue).Columns(0).ToString).Visible = False
                    Me.txtAddValue.Properties.Columns(pObjDs.Tables(lkpAddIndexes.EditValue).Columns(1).ToString).Visible = False
                    .Properties.DisplayMember = pObjDs.Tables(lkpAddIndexes.EditValue).Columns(2).ToString
                    .Properties.ValueMember = pObjDs.Tables(lkpAddIndexes.EditValue).Columns(1).ToString
                End With
                ' The standard edit style lets the user type into the picker as well as choose
                ' from it.
                txtAddValue.Properties.TextEditStyle = TextEditStyles.Standard
                txtAddValue.properties.immediatepopup = False
                txtAddValue.properties.autoheight = False
                txtAddValue.Properties.CaseSensitiveSearch = False            '----- set matching case
                ' The count includes the blank row. Four stored values give five rows and a 5-row
                ' drop-down, while six values give seven rows and a 7-row drop-down.
                If (pObjDs.Tables(lkpAddIndexes.EditValue).Rows.Count) < 7 Then
                    txtAddValue.Properties.DropDownRows = 5
                Else
                    txtAddValue.Properties.DropDownRows = 7
                End If
                txtAddValue.Properties.HotTrackItems = True
                ' An empty NullText shows a blank box when no value is set, rather than the
                ' editor's default placeholder.
                txtAddValue.Properties.NullText = ""
                txtAddValue.Properties.ReadOnly = False
                txtAddValue.Properties.ShowFooter = False
                txtAddValue.Properties.ShowHeader = False
                txtAddValue.Properties.SortColumnIndex = 3
                ' Removing before adding keeps exactly one subscription however often the
                ' selection changes, and RemoveHandler does nothing when the handler is not yet
                ' attached.
                RemoveHandler txtAddValue.ProcessNewValue, AddressOf txtAddValue_ProcessNewValue
                AddHandler txtAddValue.ProcessNewValue, AddressOf txtAddValue_ProcessNewValue
            ElseIf strdatatype.ToUpper(Cl_En) = "EXTERNAL" Then
                txtAddValue.properties.datasource = Nothing
                txtAddValue.properties.Columns.Clear()
                txtAddValue.properties.PopulateColumns()

                ' For an EXTERNAL property, the SQL text is itself stored in EXTERNAL_PROPERTIES.
                ' It is passed unchanged to the GETVALUES procedure as its QUERY parameter.
                Dim tragetquery As String = CStr(objDB.cmdExecuteScalar("SELECT QUERY FROM EXTERNAL_PROPERTIES WHERE PROPERTYID='" & Replace(Convert.ToString(lkpAddIndexes.EditValue), "'", "''") & "'", False))
                Dim parameters As New ArrayList()
                Dim values As New ArrayList()
                parameters.Add("QUERY")
                values.Add(tragetquery)
                ' pObjDs is replaced by the procedure's dataset, and the following lines read its
                ' table by the property key.
                pObjDs = objDB.storeProcedureDataset("GETVALUES", parameters, values, CType(lkpAddIndexes.EditValue, String), Nothing, Nothing, Nothing)

                ''Set BLank Values
                Dim custRow As DataRow
                ' The blank row here leaves every column unset, since this code does not fix the
                ' shape of the procedure's result.
                custRow = pObjDs.Tables(lkpAddIndexes.EditValue).NewRow()
                pObjDs.Tables(lkpAddIndexes.EditValue).Rows.InsertAt(custRow, 0)
                With txtAddValue
                    Me.txtAddValue.Properties.DataSource = pObjDs.Tables(lkpAddIndexes.EditValue)
                    ' Only the first result column is added. It serves as the shown column, the
                    ' display text and the value alike.
                    Me.txtAddValue.Properties.Columns.Add(New DevExpress.XtraEditors.Controls.LookUpColumnInfo(pObjDs.Tables(lkpAddIndexes.EditValue).Columns(0).ToString))
                    Me.txtAddValue.Properties.Columns(0).Caption = "PID"
                    Me.txtAddValue.Properties.Columns(pObjDs.Tables(lkpAddIndexes.EditValue).Columns(0).ToString).Visible = True
                    .Properties.DisplayMember = pObjDs.Tables(lkpAddIndexes.EditValue).Columns(0).ToString
                    .Properties.ValueMember = pObjDs.Tables(lkpAddIndexes.EditValue).Columns(0).ToString
                End With
                txtAddValue.Properties.TextEditStyle = TextEditStyles.Standard
                txtAddValue.properties.immediatepopup = False
                txtAddValue.properties.autoheight = False
                txtAddValue.Properties.CaseSensitiveSearch = False            '----- set matching case
                ' The same sizing rule applies, counting the blank row, so three returned values
                ' plus the blank give four rows and a 5-row drop-down.
                If (pObjDs.Tables(lkpAddIndexes.EditValue).Rows.Count) < 7 Then
                    txtAddValue.Properties.DropDownRows = 5
                Else
                    txtAddValue.Properties.DropDownRows = 7
                End If
                txtAddValue.Properties.HotTrackItems = True
                txtAddValue.Properties.NullText = ""
                txtAddValue.Properties.ReadOnly = False
                txtAddValue.Properties.ShowFooter = False
                txtAddValue.Properties.ShowHeader = False
                txtAddValue.Properties.SortColumnIndex = 3
                RemoveHandler txtAddValue.ProcessNewValue, AddressOf txtAddValue_ProcessNewValue
                AddHandler txtAddValue.ProcessNewValue, AddressOf txtAddValue_ProcessNewValue
            ElseIf strdatatype.ToUpper(Cl_En) = "NUMERIC" Then
                ' Builds a local table named after the property key, with PID, P1 and P2 and no
                ' database query. The picker therefore holds only the blank row, and any real
                ' value has to be typed and passed through ProcessNewValue.
                Dim dt As New DataTable(lkpAddIndexes.EditValue)
                Dim dcPid As New DataColumn("PID")
                Dim dcp1 As New DataColumn("P1")
                Dim dcp2 As New DataColumn("P2")
                dt.Columns.Add(dcPid)
                dt.Columns.Add(dcp1)
                dt.Columns.Add(dcp2)
                pObjDs.Tables.Add(dt)

                ''Set BLank Values
                Dim custRow As DataRow
                custRow = pObjDs.Tables(lkpAddIndexes.EditValue).NewRow()
                custRow("PID") = 0
                custRow("P1") = ""
                custRow("P2") = ""
                pObjDs.Tables(lkpAddIndexes.EditValue).Rows.InsertAt(custRow, 0)

                txtAddValue.Properties.Columns.Clear()
                ' The table is bound here and again inside the With block, and the columns are
                ' added afterwards in the same P2, P1, PID order as the PROPERTYVALUE branch.
                txtAddValue.Properties.DataSource = pObjDs.Tables(lkpAddIndexes.EditValue)

                With txtAddValue

                    .Properties.DataSource = pObjDs.Tables(lkpAddIndexes.EditValue)
                    .Properties.Columns.Add(New DevExpress.XtraEditors.Controls.LookUpColumnInfo(pObjDs.Tables(lkpAddIndexes.EditValue).Columns(1).ToString))
                    .Properties.Columns.Add(New DevExpress.XtraEditors.Controls.LookUpColumnInfo(pObjDs.Tables(lkpAddIndexes.EditValue).Columns(2).ToString))
                    .Properties.Columns.Add(New DevExpress.XtraEditors.Controls.LookUpColumnInfo(pObjDs.Tables(lkpAddIndexes.EditValue).Columns(0).ToString))
                    .Properties.Columns(0).Caption = "PID"
                    .Properties.Columns(1).Caption = My.Resources.AESproname
                    .Properties.Columns(2).Caption = My.Resources.AESproname
                    .Properties.Columns(pObjDs.Tables(lkpAddIndexes.EditValue).Columns(0).ToString).Visible = False
                    .Properties.Columns(pObjDs.Tables(lkpAddIndexes.EditValue).Columns(1).ToString).Visible = False
                    .Properties.DisplayMember = pObjDs.Tables(lkpAddIndexes.EditValue).Columns(2).ToString
                    .Properties.ValueMember = pObjDs.Tables(lkpAddIndexes.EditValue).Columns(1).ToString
                    .Properties.TextEditStyle = TextEditStyles.Standard

                    .Properties.ImmediatePopup = False
                    .Properties.AutoHeight = False
                    txtAddValue.Properties.CaseSensitiveSearch = False            '----- set matching case
                    If (pObjDs.Tables(lkpAddIndexes.EditValue).Rows.Count) < 7 Then
                        txtAddValue.Properties.DropDownRows = 5
                    Else
                        txtAddValue.Properties.DropDownRows = 7
                    End If
                    .Properties.HotTrackItems = True
                    .Properties.NullText = ""
                    .Properties.ReadOnly = False
                    .Properties.ShowFooter = False
                    .Properties.ShowHeader = False
                    .Properties.SortColumnIndex = 3
                End With
                RemoveHandler txtAddValue.ProcessNewValue, AddressOf txtAddValue_ProcessNewValue
                AddHandler txtAddValue.ProcessNewValue, AddressOf txtAddValue_ProcessNewValue
            End If
            ' The tooltip repeats the chosen property's text and is set after whichever branch
            ' ran, including when no data type matched.
            lkpAddIndexes.ToolTip = lkpAddIndexes.Text
        Catch ex As Exception
            ' If _controlUseAt is neither Client nor Server, the exception is swallowed without
            ' any log entry.
            If _controlUseAt = UseAt.Client Then
                WriteLogError(ModMain.LogLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                WriteLogError(ModMain.LogLocation.Server, ex)
            End If
        End Try
    End Sub


End Class
