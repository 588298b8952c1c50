' Turns items dragged from a navigation bar into rows in the form designer's grids and keeps the
' related editors in shape. A drop on GridControl1 opens a property dialog chosen by the item's
' group, and the dialog's results become a new row in dtControls. A drop on GridControl2 goes
' through openPropertyForm and then expands and resizes that grid. Table fields carry their data
' in a MyItem, which serializeXML turns into compact XML with its flags packed into an appended
' row; deserializeXML reads it back, and serializeTable and deserializeTable do the same for plain
' tables. Handlers swallow exceptions, logging them by ControlUseAt and showing them when
' show_error is set.
Option Explicit On

Imports DevExpress.Data
Imports DevExpress.Utils
Imports DevExpress.XtraBars
Imports DevExpress.XtraBars.Ribbon
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid.Views.Grid.ViewInfo
Imports DevExpress.XtraNavBar
Imports DevExpress.XtraRichEdit
Imports DevExpress.XtraRichEdit.API.Native
Imports DevExpress.Spreadsheet
Imports System.IO
Imports System.Xml.XPath
Imports DevExpress.Utils.Menu
Imports CustomEditor
Imports GalbeRio.ModMain

Partial Public Class dvEForms
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Builds one dtControls row from the dialog that matches the dragged item's group. Cancelling
    ''' any dialog leaves through Exit Sub before Rows.Add, so nothing is added.
    ''' </summary>
    Private Sub GridControl1_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles GridControl1.DragDrop
        Try
            ' Only NavBarItem payloads are handled here; any other drag data falls through without
            ' effect.
            If (e.Data.GetDataPresent(GetType(NavBarItem))) Then
                Dim itm As NavBarItem = e.Data.GetData(GetType(NavBarItem))
                Dim drNew As DataRow = dtControls.NewRow()
                Dim selNavBar As SelecterNavBarGroup = getGroupName(itm.Name)

                If selNavBar = SelecterNavBarGroup.Index Then

                    ' The item's Tag is passed whole to the dialog, while the TYPE column later
                    ' keeps only its first segment.
                    Dim frm As New frmIndexProp(CStr(itm.Tag), 0, itm.Caption)
                    frm.formName = itm.Caption

                    If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
                        drNew("NAME") = frm.caption
                        drNew("VALUE") = frm.value
                        ' Split("♠").First keeps the text before the first ♠, or the whole tag
                        ' when it has none.
                        drNew("TYPE") = CStr(itm.Tag).ToString.Split("♠").First
                        drNew("ITEMS") = frm.ControlProp
                        drNew("LINENUMBER") = frm.lineNumber
                        drNew("MANDATORYFIELD") = frm.isMandatory
                        drNew("HINT") = frm.Hint
                        drNew("EXTENSIONS") = frm.Extensions
                        drNew("APPENDTOPDF") = frm.AppendToPDF
                        drNew("ISATTACHMENT") = frm.IsAttachment
                        drNew("ATTACHMENTOPP") = frm.AttachOpp
                        drNew("ATTACHMENTSIZE") = frm.AttachmentSize

                        ' Looks up the property id by the item's caption, with single quotes
                        ' doubled inside the SQL literal.
                        Dim propId As String = objDB.cmdExecuteScalar("SELECT PROPERTYID FROM PROPERTIES WHERE PROPERTYNAME = '" & itm.Caption.Replace("'", "''") & "'", False)

                        ' A scalar result of "-1" is stored as an empty PROPERTYID, the same value
                        ' the other groups always store.
                        If propId <> "-1" Then
                            drNew("PROPERTYID") = propId
                        Else
                            drNew("PROPERTYID") = ""
                        End If
                    Else
                        Exit Sub
                    End If

                ElseIf selNavBar = SelecterNavBarGroup.DocumentProperty Then
                    ' Document properties fill the same columns as index fields but never look up
                    ' a PROPERTYID.
                    Dim frm As New frmDocProp(CStr(itm.Tag), 0, itm.Caption)
                    frm.formName = itm.Caption

                    If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
                        drNew("NAME") = frm.caption
                        drNew("VALUE") = frm.value
                        drNew("TYPE") = CStr(itm.Tag).ToString.Split("♠").First
                        drNew("ITEMS") = frm.ControlProp
                        drNew("LINENUMBER") = frm.lineNumber
                        drNew("MANDATORYFIELD") = frm.isMandatory
                        drNew("HINT") = frm.Hint
                        drNew("EXTENSIONS") = frm.Extensions
                        drNew("APPENDTOPDF") = frm.AppendToPDF
                        drNew("ISATTACHMENT") = frm.IsAttachment
                        drNew("ATTACHMENTOPP") = frm.AttachOpp
                        drNew("ATTACHMENTSIZE") = frm.AttachmentSize
                        drNew("PROPERTYID") = ""
                    Else
                        Exit Sub
                    End If

                Else
                    If selNavBar = SelecterNavBarGroup.Attachment Then
                        ' Attachments have no value, items or line number, so those columns are
                        ' set to DBNull.
                        Dim frm As New frmAttachments(CStr(itm.Tag), 0, itm.Caption)
                        frm.formName = "Attachment"
                        If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
                            drNew("NAME") = frm.caption
                            drNew("VALUE") = DBNull.Value
                            drNew("TYPE") = CStr(itm.Tag).ToString.Split("♠").First
                            drNew("ITEMS") = DBNull.Value
                            drNew("LINENUMBER") = DBNull.Value
                            drNew("MANDATORYFIELD") = frm.isMandatory
                            drNew("HINT") = frm.Hint
                            drNew("EXTENSIONS") = frm.Extensions
                            drNew("APPENDTOPDF") = frm.AppendToPDF
                            drNew("ISATTACHMENT") = frm.IsAttachment
                            drNew("ATTACHMENTOPP") = frm.AttachOpp
                            drNew("ATTACHMENTSIZE") = frm.AttachmentSize
                            drNew("PROPERTYID") = ""
                        Else
                            Exit Sub
                        End If
                    ElseIf selNavBar = SelecterNavBarGroup.Table Then
                        ' The table dialog is built without the item's Tag or caption; only TYPE
                        ' still comes from the Tag.
                        Dim frm As New frmTable(0)
                        frm.formName = "Table"
                        If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
                            drNew("NAME") = frm.caption
                            ' VALUE holds a MyItem object rather than text: the dialog's final
                            ' DataTable, the header flag, and an edit flag that is always True
                            ' here. serializeXML can turn this into a string.
                            Dim drVal As New MyItem
                            drVal.dtGrid = frm.dtGridFinal
                            drVal.Edittable = True
                            drVal.showColHeader = frm.showHeader
                            drNew("VALUE") = drVal
                            drNew("TYPE") = CStr(itm.Tag).ToString.Split("♠").First
                            drNew("ITEMS") = DBNull.Value
                            drNew("LINENUMBER") = DBNull.Value
                            drNew("MANDATORYFIELD") = frm.isMandatory
                            drNew("HINT") = frm.Hint
                            drNew("EXTENSIONS") = DBNull.Value
                            drNew("APPENDTOPDF") = DBNull.Value
                            drNew("ISATTACHMENT") = DBNull.Value
                            drNew("ATTACHMENTOPP") = DBNull.Value
                            drNew("ATTACHMENTSIZE") = DBNull.Value
                            drNew("PROPERTYID") = ""
                        Else
                            Exit Sub
                        End If

                    ElseIf selNavBar = SelecterNavBarGroup.UserControl Then
                        Dim frm As New frmItems(CStr(itm.Tag), 0, itm.Caption)
                        frm.formName = itm.Caption
                        If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
                            drNew("NAME") = frm.caption
                            drNew("VALUE") = frm.defaultValue
                            drNew("TYPE") = CStr(itm.Tag).ToString.Split("♠").First
                            drNew("ITEMS") = frm.ControlProp
                            drNew("LINENUMBER") = DBNull.Value
                            drNew("MANDATORYFIELD") = frm.isMandatory
                            drNew("HINT") = frm.Hint
                            drNew("EXTENSIONS") = DBNull.Value
                            drNew("APPENDTOPDF") = DBNull.Value
                            drNew("ISATTACHMENT") = DBNull.Value
                            drNew("ATTACHMENTOPP") = DBNull.Value
                            drNew("ATTACHMENTSIZE") = DBNull.Value
                            drNew("PROPERTYID") = ""
                        Else
                            Exit Sub
                        End If
                    ElseIf selNavBar = SelecterNavBarGroup.DynamicIndex Then
                        ' Dynamic fields are user name or current date entries, and their VALUE is
                        ' a resource string rather than a dialog result.
                        Dim frm As New frmDynamicFields(0, CStr(itm.Tag), "")
                        frm.formName = itm.Caption
                        If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
                            drNew("NAME") = frm.caption
                            ' Only an item named bniUserName gets the Username resource; every
                            ' other dynamic item gets CurrentDate.
                            drNew("VALUE") = IIf(itm.Name = "bniUserName", My.Resources.Username, My.Resources.CurrentDate)
                            drNew("TYPE") = CStr(itm.Tag).ToString.Split("♠").First
                            drNew("ITEMS") = DBNull.Value
                            drNew("LINENUMBER") = DBNull.Value
                            drNew("MANDATORYFIELD") = frm.isMandatory
                            drNew("HINT") = frm.Hint
                            drNew("EXTENSIONS") = DBNull.Value
                            drNew("APPENDTOPDF") = DBNull.Value
                            drNew("ISATTACHMENT") = DBNull.Value
                            drNew("ATTACHMENTOPP") = DBNull.Value
                            drNew("ATTACHMENTSIZE") = DBNull.Value
                            drNew("PROPERTYID") = ""
                        Else
                            Exit Sub
                        End If
                    End If
                End If
                ' A group not matched above arrives here with no columns set, so an empty row is
                ' added.
                dtControls.Rows.Add(drNew)
                ' AcceptChanges marks the new row Unchanged, so dtControls holds no pending Added
                ' state for it.
                dtControls.AcceptChanges()
            End If
        Catch ex As Exception
            ' Exceptions are swallowed. They are logged only when ControlUseAt is Client or
            ' Server, and shown only when show_error is True.
            If ControlUseAt = UseAt.Client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf ControlUseAt = UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If
            If show_error = True Then
                MessageBox.Show(ex.ToString())
            End If

        End Try
    End Sub

    ''' <summary>
    ''' Returns the MyItem's table as unindented XML, or Nothing if anything throws.
    ''' </summary>
    Function serializeXML(i As MyItem) As String
        Try
            Dim xs As New System.Xml.Serialization.XmlSerializer(i.dtGrid.GetType)
            Dim sw As New StringWriter
            Dim xtw As New System.Xml.XmlTextWriter(sw)
            xtw.Formatting = System.Xml.Formatting.None
            Dim newItem As New MyItem
            ' The fixed table name lets deserializeXML read the XML back.
            i.dtGrid.TableName = "MYTABLE"
            With i.dtGrid
                ' Appends a trailer row whose first cell holds the two flags as
                ' "Edittable,showColHeader", for example "True,False", with every other cell
                ' empty. The caller's table is changed by this, and a table with no columns gets
                ' an empty trailer row.
                Dim drNew = .NewRow
                For j As Integer = 0 To i.dtGrid.Columns.Count - 1
                    If j = 0 Then
                        drNew(0) = i.Edittable & "," & i.showColHeader
                    Else
                        drNew(j) = ""
                    End If

                Next
                .Rows.Add(drNew)
                .TableName = "MYTABLE"
            End With

            xs.Serialize(xtw, i.dtGrid)
            ' The table passed in is disposed after writing, so the caller must not use i.dtGrid
            ' afterwards.
            i.dtGrid.Dispose()
            Return sw.ToString()
        Catch ex As Exception
            If ControlUseAt = UseAt.Client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf ControlUseAt = UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If
            If show_error = True Then
                MessageBox.Show(ex.ToString())
            End If

        End Try
    End Function

    ''' <summary>
    ''' Rebuilds a DataTable from serializeXML output. The trailer flag row is returned as an
    ''' ordinary last row, so callers must split it off themselves. Returns Nothing on failure.
    ''' </summary>
    Function deserializeXML(s As String) As DataTable
        Try
            Dim dt1 As New DataTable("MYTABLE")
            Dim xsAttach As New System.Xml.Serialization.XmlSerializer(dt1.GetType)
            Dim stringReader As New StringReader(s)
            Dim xmlreaderAttach As New System.Xml.XmlTextReader(stringReader)
            ' With no resolver, external resources named in the XML are not fetched while reading.
            xmlreaderAttach.XmlResolver = Nothing
            Return CType(xsAttach.Deserialize(xmlreaderAttach), DataTable)
        Catch ex As Exception
            If ControlUseAt = UseAt.Client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf ControlUseAt = UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If
            If show_error = True Then
                MessageBox.Show(ex.ToString())
            End If

        End Try
    End Function
    ''' <summary>
    ''' Same as serializeXML, but with no flag row and the table name MYTABLE2. It also disposes the
    ''' table passed in and returns Nothing on failure.
    ''' </summary>
    Function serializeTable(dt As DataTable) As String
        Try
            Dim xs As New System.Xml.Serialization.XmlSerializer(dt.GetType)
            Dim sw As New StringWriter
            Dim xtw As New System.Xml.XmlTextWriter(sw)
            xtw.Formatting = System.Xml.Formatting.None

            dt.TableName = "MYTABLE2"
            xs.Serialize(xtw, dt)
            dt.Dispose()
            Return sw.ToString()
        Catch ex As Exception
            If ControlUseAt = UseAt.Client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf ControlUseAt = UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If
            If show_error = True Then
                MessageBox.Show(ex.ToString())
            End If

        End Try
    End Function

    ''' <summary>
    ''' Reverses serializeTable and returns Nothing when the string cannot be read.
    ''' </summary>
    Function deserializeTable(s As String) As DataTable
        Try
            Dim dt1 As New DataTable("MYTABLE2")
            Dim xsAttach As New System.Xml.Serialization.XmlSerializer(dt1.GetType)
            Dim stringReader As New StringReader(s)
            Dim xmlreaderAttach As New System.Xml.XmlTextReader(stringReader)
            xmlreaderAttach.XmlResolver = Nothing
            Return CType(xsAttach.Deserialize(xmlreaderAttach), DataTable)
        Catch ex As Exception
            If ControlUseAt = UseAt.Client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf ControlUseAt = UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If
            If show_error = True Then
                MessageBox.Show(ex.ToString())
            End If

        End Try
    End Function

    ''' <summary>
    ''' Returns the document-import step to its starting state by emptying both the rich edit and
    ''' spreadsheet views, re-enabling filename entry and hiding the Word panel, Excel panel and
    ''' ribbon.
    ''' </summary>
    Private Sub btnClear_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnClear.Click
        Try
            SpreadsheetControl1.ResetLayout()
            RichEditControl1.ResetText()
            txtWordFilename.Enabled = True
            txtWordFilename.Text = ""
            btnBrowseWordFile.Enabled = True
            btnClear.Enabled = False
            SpreadsheetControl1.CreateNewDocument()
            pnlWord.Visible = False
            pnlExcel.Visible = False
            RibbonControl1.Visible = False
            ' The filename was just emptied, so this takes the Else branch and shows the Skip
            ' caption.
            If txtWordFilename.Text <> "" Then
                btnNext2.Text = My.Resources.NextCaption
            Else
                btnNext2.Text = My.Resources.Skip
            End If
            ' Clearing docSelectType forgets which document type was chosen earlier.
            docSelectType = ""
        Catch ex As Exception
            If ControlUseAt = UseAt.Client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf ControlUseAt = UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If
            If show_error = True Then
                MessageBox.Show(ex.ToString())
            End If

        End Try
    End Sub
    ''' <summary>
    ''' Accepts either a NavBarItem or a NavBarItemLink. openPropertyForm handles both, and
    ''' blnIsFormOpened records that a form was opened.
    ''' </summary>
    Private Sub GridControl2_DragDrop(sender As Object, e As System.Windows.Forms.DragEventArgs) Handles GridControl2.DragDrop
        Try
            If (e.Data.GetDataPresent(GetType(NavBarItem)) Or e.Data.GetDataPresent(GetType(NavBarItemLink))) Then
                If (e.Data.GetDataPresent(GetType(NavBarItem))) Then
                    Dim itm As NavBarItem = e.Data.GetData(GetType(NavBarItem))
                    openPropertyForm(itm)
                    blnIsFormOpened = True
                    ' For a HEADER item, focuses the NAME cell of the row whose ID display text
                    ' equals i, makes that column editable and sends Enter so the cell editor
                    ' opens.
                    If itm.Tag = "HEADER" Then
                        GridControl2.Focus()
                        GridView2.FocusedColumn = GridView2.Columns("NAME")
                        GridView2.FocusedRowHandle = GridView2.LocateByDisplayText(0, GridView2.Columns("ID"), CStr(i))
                        GridView2.Columns("NAME").OptionsColumn.AllowEdit = True
                        Windows.Forms.SendKeys.Send("{ENTER}")
                    End If
                Else
                    Dim itm As NavBarItemLink = e.Data.GetData(GetType(NavBarItemLink))
                    openPropertyForm(itm)
                    blnIsFormOpened = True
                End If
                ' Expands every master row so detail views show, then UpdateGridHeight resizes the
                ' grid to the new content.
                For s As Int16 = 0 To GridView2.RowCount - 1
                    GridView2.ExpandMasterRow(s)
                Next

                UpdateGridHeight()
            End If
        Catch ex As Exception
            If ControlUseAt = UseAt.Client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf ControlUseAt = UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If
            If show_error = True Then
                MessageBox.Show(ex.ToString())
            End If

        End Try
    End Sub

    ''' <summary>
    ''' Any drag over GridControl2 is shown as a move; the drop handler decides what it accepts.
    ''' </summary>
    Private Sub GridControl2_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles GridControl2.DragEnter
        Try
            e.Effect = DragDropEffects.Move
        Catch ex As Exception
            If ControlUseAt = UseAt.Client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf ControlUseAt = UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If
            If show_error = True Then
                MessageBox.Show(ex.ToString())
            End If

        End Try
    End Sub
    ''' <summary>
    ''' Grows TABLE rows to fit their embedded grid: line count times (default height + 2), plus 20
    ''' when column headers show. With 3 lines and a default height of 20 that gives 3 × 22 + 20 =
    ''' 86, or 66 without headers.
    ''' </summary>
    Private Sub GridView3_CalcRowHeight(sender As Object, e As RowHeightEventArgs) Handles GridView3.CalcRowHeight
        Try
            Dim view As GridView = TryCast(sender, GridView)
            ' A missing TYPE value makes ToString throw, and the handler's catch swallows that.
            If view.GetRowCellValue(e.RowHandle, "TYPE").ToString = "TABLE" Then
                If CType(view.GetRowCellValue(e.RowHandle, "VALUE"), MyItem).showColHeader = True Then
                    e.RowHeight = CType(view.GetRowCellValue(e.RowHandle, "VALUE"), MyItem).dtGrid.Rows.Count * (e.RowHeight + 2) + 20
                Else
                    e.RowHeight = CType(view.GetRowCellValue(e.RowHandle, "VALUE"), MyItem).dtGrid.Rows.Count * (e.RowHeight + 2)
                End If
            End If
        Catch ex As Exception
            If ControlUseAt = UseAt.Client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf ControlUseAt = UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If
            If show_error = True Then
                MessageBox.Show(ex.ToString())
            End If

        End Try
    End Sub
    ''' <summary>
    ''' Narrows the open editor to a width picked by the row's SIZE code. SIZE "3" keeps the
    ''' editor's own bounds, and button editors are left alone.
    ''' </summary>
    Private Sub GridView3_ShownEditor(sender As Object, e As System.EventArgs) Handles GridView3.ShownEditor
        Try
            Dim view As GridView = TryCast(sender, GridView)
            If view.GetFocusedRowCellValue("SIZE").ToString <> "3" Then
                If view.ActiveEditor.GetType.ToString = "DevExpress.XtraEditors.ButtonEdit" Then
                    Exit Sub
                End If
                ' Only these six field types are resized; the type name is compared upper-cased
                ' with the Cl_En culture.
                If view.GetFocusedRowCellValue("TYPE").ToString.ToUpper(Cl_En) = "COMBOBOX" Or view.GetFocusedRowCellValue("TYPE").ToString.ToUpper(Cl_En) = "STATIC" Or view.GetFocusedRowCellValue("TYPE").ToString.ToUpper(Cl_En) = "CHECKBOX" Or view.GetFocusedRowCellValue("TYPE").ToString.ToUpper(Cl_En) = "DATE" Or view.GetFocusedRowCellValue("TYPE").ToString.ToUpper(Cl_En) = "READONLYLABEL" Or view.GetFocusedRowCellValue("TYPE").ToString.ToUpper(Cl_En) = "MEMOTEXTBOX" Then
                    Dim newRec As System.Drawing.Rectangle = view.ActiveEditor.Bounds
                    ' SIZE 0, 1 and 2 give 100, 200 and 300 pixels. Any other code keeps whatever
                    ' EditorWidth was last set, since that value lives outside this method.
                    If view.GetFocusedRowCellValue("SIZE").ToString = "0" Then
                        EditorWidth = 100
                    ElseIf view.GetFocusedRowCellValue("SIZE").ToString = "1" Then
                        EditorWidth = 200
                    ElseIf view.GetFocusedRowCellValue("SIZE").ToString = "2" Then
                        EditorWidth = 300
                    End If
                    newRec.Width = EditorWidth
                    view.ActiveEditor.Bounds = newRec
                End If
            End If
        Catch ex As Exception
            ' This handler logs through WriteLog, with no client or server split.
            WriteLog(ex.ToString())
            If show_error = True Then
                MessageBox.Show(ex.ToString())
            End If
        End Try
    End Sub

End Class
