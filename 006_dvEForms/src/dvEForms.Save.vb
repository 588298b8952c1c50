' Saves the form designer's settings as a template and backs the designer's smaller UI handlers.
' On save, the code checks the publish settings and asks for version details in a dialog. It then
' fills six parallel ArrayLists with stored-procedure parameters, flattens the master and child
' field tables into one serialized table, and calls EFORM_SAVETEMPLATE. After that it raises
' ControlClosed. The other handlers keep the destination-folder controls consistent, pick a vault
' folder, filter file-name keystrokes, start dragging nav bar items and map item names to groups.
' Most handlers log exceptions to the client or server location according to ControlUseAt, and
' show them only when show_error is set.
Imports System.ComponentModel
Imports System.Data.SqlClient
Imports System.IO
Imports System.Xml.XPath
Imports System.Drawing.Imaging
Imports System.Drawing
Imports OpenVault.frmOpenvault
Imports dvAttachment.ctrlAttachment
Imports System.Net.Mail
Imports DBOperation.DBOperation
Imports DevExpress.XtraRichEdit.Layout
Imports DevExpress.XtraBars
Imports DevExpress.XtraRichEdit
Imports DevExpress.XtraSpreadsheet
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraNavBar
Imports CustomEditor.MyItem
Imports CustomEditor.MyItem.Types
Imports DevExpress.XtraSpreadsheet.DocumentLayout
Imports DevExpress.XtraEditors.ButtonEdit
Imports DevExpress.XtraEditors
Imports DevExpress.Skins
Imports DevExpress.LookAndFeel
Imports DevExpress.XtraSpreadsheet.API.Native
Imports DevExpress.XtraSpreadsheet.DocumentFormat
Imports DevExpress.XtraSpreadsheet.Commands
Imports DevExpress.API.Native
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.Utils
Imports System.Linq
Imports DevExpress.DataProcessing
Imports GalbeRio

Partial Public Class dvEForms
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Both the final-save and save buttons run this same path. The publish checks apply only when
    ''' publish mode index 1 is selected; other modes skip straight to the version dialog.
    ''' </summary>
    Private Sub btnFinalSave_Click(sender As Object, e As EventArgs) Handles btnFinalSave.Click, btnSave.Click
        Try

            Dim strVersionNo As String = ""
            Dim strVersionNote As String = ""
            If rdgPublishMode.SelectedIndex = 1 Then
                If txtOrgFileName.Text.Trim = "" Then
                    XtraMessageBox.Show(Me, My.Resources.MSG10, strGalbeRioTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    txtOrgFileName.Select()
                    Return
                End If
                ' Index 0 of rbnSaveDestFolder is the fixed-folder option, which needs a folder
                ' chosen through btnDestFolder. Any other index stores PROMPTFORLOCATION as true
                ' further down, so no folder is needed.
                If rbnSaveDestFolder.SelectedIndex = 0 And btnDestFolder.Text = "" Then
                    XtraMessageBox.Show(Me, My.Resources.MSG11, strGalbeRioTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    txtOrgFileName.Select()
                    Return
                End If
                ' An empty item list string means no security users were attached. This is the
                ' same list saved later as USERSECURITY.
                If DvAttachment1.GetItemList.ToString = "" Then
                    XtraMessageBox.Show(Me, My.Resources.MSG23, strGalbeRioTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    DvAttachment1.Select()
                    Return
                End If
            End If
            Dim blnFlag As Boolean
            ' The dialog receives 0 for a new form and 1 for an edit, along with the previous
            ' version number. Cancelling it exits before any parameter is built, so nothing is
            ' saved.
            Using fVerion As New frmVersion(IIf((Mode = FormOpenMode.NewMode), 0, 1), previousVersionNo, "")
                If fVerion.ShowDialog(Me.FindForm()) = Windows.Forms.DialogResult.OK Then
                    blnFlag = fVerion.blnCreateVersion
                    ' When the user declines a new version, the previous notes and number are
                    ' reused, so VERSIONNOTES and VERSIONNO keep their current values.
                    If blnFlag = True Then
                        strVersionNote = fVerion.versionNote
                        strVersionNo = fVerion.versionNo
                    Else
                        strVersionNote = previousVersionNotes
                        strVersionNo = previousVersionNo
                    End If
                Else
                    Exit Sub
                End If
            End Using

            ' These lists are parallel: entry i of the name, value, null-flag, SQL type and length
            ' lists together describe one parameter. Every block below adds exactly one item to
            ' each of those lists, and that alignment must be kept when adding or reordering
            ' parameters.
            Dim arrColumnName As New ArrayList()
            Dim arrColumnValue As New ArrayList()
            Dim arrColumnValueDataType As New ArrayList()
            Dim arrColumnValueTypeAllowNull As New ArrayList()
            Dim arrCiphetColumnName As New ArrayList()
            Dim arrCiphetColumnLength As New ArrayList()

            arrColumnName.Add("MODE")
            ' MODE tells the procedure whether to insert (0) or update (1).
            If Mode = FormOpenMode.NewMode Then
                arrColumnValue.Add(0)
            Else
                arrColumnValue.Add(1)
            End If
            arrColumnValueTypeAllowNull.Add(1)
            arrColumnValueDataType.Add(SqlDbType.Int)
            arrCiphetColumnLength.Add(10)

            arrColumnName.Add("FORMID")
            ' A new form sends 0 as its ID, while an edit sends the existing _FormID. The value is
            ' typed NVarChar even though the new-form value is numeric.
            If Mode = FormOpenMode.NewMode Then
                arrColumnValue.Add(0)
            Else
                arrColumnValue.Add(_FormID)
            End If
            arrColumnValueTypeAllowNull.Add(1)
            arrColumnValueDataType.Add(SqlDbType.NVarChar)
            arrCiphetColumnLength.Add(10)

            arrColumnName.Add("FORMNAME")
            arrColumnValue.Add(txtFname.Text.Trim())
            arrColumnValueTypeAllowNull.Add(1)
            arrColumnValueDataType.Add(SqlDbType.NVarChar)
            arrCiphetColumnLength.Add(100)

            arrColumnName.Add("FORMDESC")
            arrColumnValue.Add(memoDesc.Text.Trim())
            arrColumnValueTypeAllowNull.Add(1)
            arrColumnValueDataType.Add(SqlDbType.NVarChar)
            arrCiphetColumnLength.Add(500)

            arrColumnName.Add("CATEGORY")
            ' An empty category lookup is sent as 0; otherwise the lookup's EditValue key is sent.
            arrColumnValue.Add(IIf(lkpCategory.Text = "", 0, lkpCategory.EditValue))
            arrColumnValueTypeAllowNull.Add(1)
            arrColumnValueDataType.Add(SqlDbType.Int)
            arrCiphetColumnLength.Add(500)

            arrColumnName.Add("PUBLISHMODE")
            arrColumnValue.Add(rdgPublishMode.SelectedIndex)
            arrColumnValueTypeAllowNull.Add(1)
            arrColumnValueDataType.Add(SqlDbType.Int)
            arrCiphetColumnLength.Add(10)

            arrColumnName.Add("FORMLOGO")
            If picLogo.Image Is Nothing Then
                arrColumnValue.Add(DBNull.Value)
                arrColumnValueTypeAllowNull.Add(1)
                arrColumnValueDataType.Add(SqlDbType.VarBinary)
                arrCiphetColumnLength.Add(1) 'Because contains different sizes
            Else
                ' The logo is always re-encoded as BMP, and its recorded length is the byte count
                ' of that BMP encoding. For example, a 100x100 24-bit image gives roughly 30 KB
                ' regardless of its source format.
                arrColumnValue.Add(ByteImageConverter.ToByteArray(picLogo.Image, ImageFormat.Bmp))
                arrColumnValueTypeAllowNull.Add(1)
                arrColumnValueDataType.Add(SqlDbType.VarBinary)
                arrCiphetColumnLength.Add(ByteImageConverter.ToByteArray(picLogo.Image, ImageFormat.Bmp).Length)

            End If

            arrColumnName.Add("FORMTITLE")
            arrColumnValue.Add(txtFormTitle.Text.Trim())
            arrColumnValueTypeAllowNull.Add(1)
            arrColumnValueDataType.Add(SqlDbType.NVarChar)
            arrCiphetColumnLength.Add(100)

            arrColumnName.Add("FORMPROFILEID")
            ' A null profile becomes DBNull; otherwise the key is sent as text in a 6-character
            ' Char parameter.
            If lkpProfile.EditValue Is Nothing Then
                arrColumnValue.Add(DBNull.Value)
            Else
                arrColumnValue.Add(lkpProfile.EditValue.ToString())
            End If
            arrColumnValueTypeAllowNull.Add(1)
            arrColumnValueDataType.Add(SqlDbType.Char)
            arrCiphetColumnLength.Add(6)

            arrColumnName.Add("DOCTEMPLATE")
            ' The active editor is saved as OpenXml into memory. If docSelectType is neither WORD
            ' nor EXCEL, the stream stays empty and DOCTEMPLATE is sent as a zero-length array
            ' with length 0.
            Dim str As New MemoryStream
            If docSelectType = "WORD" Then
                RichEditControl1.SaveDocument(str, DevExpress.XtraRichEdit.DocumentFormat.OpenXml)
            ElseIf docSelectType = "EXCEL" Then
                SpreadsheetControl1.SaveDocument(str, DevExpress.Spreadsheet.DocumentFormat.OpenXml)
            End If
            arrColumnValue.Add(str.ToArray)
            arrColumnValueTypeAllowNull.Add(1)
            arrColumnValueDataType.Add(SqlDbType.VarBinary)
            arrCiphetColumnLength.Add(str.ToArray.Length)

            arrColumnName.Add("FOOTER")
            arrColumnValue.Add(txtFooter.Text.Trim())
            arrColumnValueTypeAllowNull.Add(1)
            arrColumnValueDataType.Add(SqlDbType.NVarChar)
            arrCiphetColumnLength.Add(256)

            arrColumnName.Add("COUNTERSTARTSFROM")
            ' In edit mode the stored start value is kept. For a new form, both the start and the
            ' current position are set to counterValue, so they begin equal.
            If Mode = FormOpenMode.EditMode Then
                arrColumnValue.Add(counterStartsFrom)
            Else
                arrColumnValue.Add(counterValue)
            End If
            arrColumnValueTypeAllowNull.Add(1)
            arrColumnValueDataType.Add(SqlDbType.NVarChar)
            arrCiphetColumnLength.Add(100)

            arrColumnName.Add("COUNTERCURRENTPOSSITION")
            arrColumnValue.Add(counterValue)
            arrColumnValueTypeAllowNull.Add(1)
            arrColumnValueDataType.Add(SqlDbType.NVarChar)
            arrCiphetColumnLength.Add(100)

            ' The work is done on a copy so that replacing TABLE values with serialized XML does
            ' not alter dtChild, which the designer keeps using after the save.
            Dim dtChildCopy As DataTable = dtChild.Copy()
            For i = 0 To dtChildCopy.Rows.Count - 1
                If dtChildCopy.Rows(i)("TYPE") = "TABLE" Then
                    dtChildCopy.Rows(i)("VALUE") = serializeXML(dtChildCopy.Rows(i)("VALUE"))
                End If
            Next
            ' AcceptChanges marks the rewritten rows as unchanged, so the rows imported below
            ' carry Unchanged state.
            dtChildCopy.AcceptChanges()

            ' Clone copies only the schema. Each master row produces a synthetic HEADER row
            ' followed by its child rows. For example, masters 1 and 2 with children a and b under
            ' 1 and c under 2 give the order H1, a, b, H2, c. Child rows whose ID matches no
            ' master row are left out.
            Dim dtTable As DataTable = dtChildCopy.Clone
            Dim arrRow() As DataRow
            Dim dtRow As DataRow
            For i = 0 To dtMaster.Rows.Count - 1
                ' The filter is built by concatenation, so the ID is read as a literal in the
                ' DataTable expression. Matching rows come back in table order, and that order is
                ' the order they appear under their header.
                arrRow = dtChildCopy.Select("ID=" & dtMaster.Rows(i)("ID").ToString)
                dtRow = dtTable.NewRow
                dtRow("ID") = dtMaster.Rows(i)("ID").ToString
                dtRow("CHILDID") = ""
                dtRow("NAME") = dtMaster.Rows(i)("NAME").ToString
                dtRow("VALUE") = ""
                dtRow("FORMNAME") = ""
                dtRow("EDIT") = ""
                ' Apart from ID, NAME and TYPE, the header row only receives neutral defaults
                ' (empty text, False, 0 and LINENUMBER 1) so that it fits the child schema.
                dtRow("MANDATORYFIELD") = False
                dtRow("TYPE") = "HEADER"
                dtRow("ITEMS") = ""
                dtRow("HINT") = ""
                dtRow("EXTENSIONS") = ""
                dtRow("APPENDTOPDF") = False
                dtRow("ISATTACHMENT") = False
                dtRow("ATTACHMENTOPP") = ""
                dtRow("ATTACHMENTSIZE") = ""
                dtRow("LINENUMBER") = 1
                dtRow("PROPERTYID") = ""
                dtRow("HIDE2") = ""
                dtRow("GROUPENUM") = 0
                dtRow("SIZE") = ""
                dtTable.Rows.Add(dtRow)

                For j = 0 To arrRow.Length - 1
                    ' ImportRow copies the child row's values into the new table unchanged; only
                    ' the header rows are synthesized here.
                    dtTable.ImportRow(arrRow(j))
                Next

            Next
            dtTable.AcceptChanges()

            arrColumnName.Add("TABLEDETAILS")
            ' The flattened table is stored as one string, and its declared length is the string's
            ' character count.
            Dim strSerialize As String = serializeTable(dtTable)
            arrColumnValue.Add(strSerialize)
            arrColumnValueTypeAllowNull.Add(1)
            arrColumnValueDataType.Add(SqlDbType.NVarChar)
            arrCiphetColumnLength.Add(strSerialize.Length)

            arrColumnName.Add("SAVEDOCAS")
            ' Any option other than the first in rbnDocumentSaveType is stored as True.
            arrColumnValue.Add(rbnDocumentSaveType.SelectedIndex <> 0)
            arrColumnValueTypeAllowNull.Add(1)
            arrColumnValueDataType.Add(SqlDbType.Bit)
            arrCiphetColumnLength.Add(1)

            arrColumnName.Add("SAVEORGINAL")
            arrColumnValue.Add(IIf(chkSaveOriginal.Checked = True, 1, 0))
            arrColumnValueTypeAllowNull.Add(1)
            arrColumnValueDataType.Add(SqlDbType.Bit)
            arrCiphetColumnLength.Add(1)

            arrColumnName.Add("USERSECURITY")
            arrColumnValue.Add(DvAttachment1.GetItemList())
            arrColumnValueTypeAllowNull.Add(1)
            arrColumnValueDataType.Add(SqlDbType.NVarChar)
            arrCiphetColumnLength.Add(100)

            arrColumnName.Add("ALLOWEXTUSER")
            arrColumnValue.Add(IIf(chkAllowExtUser.Checked = True, 1, 0))
            arrColumnValueTypeAllowNull.Add(1)
            arrColumnValueDataType.Add(SqlDbType.Bit)
            arrCiphetColumnLength.Add(1)

            arrColumnName.Add("CREATEPUBLICLINK")
            arrColumnValue.Add(IIf(chkPublicLink.Checked = True, 1, 0))
            arrColumnValueTypeAllowNull.Add(1)
            arrColumnValueDataType.Add(SqlDbType.Bit)
            arrCiphetColumnLength.Add(1)

            arrColumnName.Add("DESTFOLDER")
            ' A folder path is stored only for the fixed-folder option, and a Nothing path becomes
            ' DBNull. The prompt option always stores DBNull here, and PROMPTFORLOCATION below
            ' carries the complementary flag.
            If rbnSaveDestFolder.SelectedIndex = 0 Then
                arrColumnValue.Add(IIf(dynamicFolderpath Is Nothing, DBNull.Value, dynamicFolderpath))
            Else
                arrColumnValue.Add(DBNull.Value)
            End If
            arrColumnValueTypeAllowNull.Add(1)
            arrColumnValueDataType.Add(SqlDbType.NVarChar)
            arrCiphetColumnLength.Add(200)

            arrColumnName.Add("PROMPTFORLOCATION")
            arrColumnValue.Add(rbnSaveDestFolder.SelectedIndex <> 0)
            arrColumnValueTypeAllowNull.Add(1)
            arrColumnValueDataType.Add(SqlDbType.Bit)
            arrCiphetColumnLength.Add(1)

            arrColumnName.Add("USERNOTIFICATION")
            arrColumnValue.Add(dvAttachTo.GetItemList())
            arrColumnValueTypeAllowNull.Add(1)
            arrColumnValueDataType.Add(SqlDbType.NVarChar)
            arrCiphetColumnLength.Add(200)

            arrColumnName.Add("FILENAME")
            arrColumnValue.Add(txtOrgFileName.Text.Trim)
            arrColumnValueTypeAllowNull.Add(1)
            arrColumnValueDataType.Add(SqlDbType.NVarChar)
            arrCiphetColumnLength.Add(256)


            arrColumnName.Add("CREATEVERSION")
            ' CREATEVERSION records the choice made in the version dialog.
            arrColumnValue.Add(IIf(blnFlag = True, 1, 0))
            arrColumnValueTypeAllowNull.Add(1)
            arrColumnValueDataType.Add(SqlDbType.Bit)
            arrCiphetColumnLength.Add(1)

            arrColumnName.Add("VID")
            ' In edit mode without a new version, the inner IIf always takes the versionID branch
            ' because blnFlag is False there. Every other case, including new forms and new
            ' versions, sends 1.
            If Mode = FormOpenMode.EditMode And blnFlag = False Then
                arrColumnValue.Add(IIf(blnFlag = True, 1, versionID))
            Else
                arrColumnValue.Add(1)
            End If
            arrColumnValueTypeAllowNull.Add(1)
            arrColumnValueDataType.Add(SqlDbType.Int)
            arrCiphetColumnLength.Add(10)

            arrColumnName.Add("VERSIONNOTES")
            arrColumnValue.Add(strVersionNote)
            arrColumnValueTypeAllowNull.Add(1)
            arrColumnValueDataType.Add(SqlDbType.NVarChar)
            arrCiphetColumnLength.Add(256)

            arrColumnName.Add("VERSIONNO")
            arrColumnValue.Add(strVersionNo)
            arrColumnValueTypeAllowNull.Add(1)
            arrColumnValueDataType.Add(SqlDbType.NVarChar)
            arrCiphetColumnLength.Add(50)

            arrColumnName.Add("DOCTYPE")
            arrColumnValue.Add(docSelectType)
            arrColumnValueTypeAllowNull.Add(1)
            arrColumnValueDataType.Add(SqlDbType.NVarChar)
            arrCiphetColumnLength.Add(10)

            ' A single stored-procedure call carries every parameter built above. If it throws,
            ' control goes to the catch below and ControlClosed is not raised.
            objDB.storeProcedureNonQuery("EFORM_SAVETEMPLATE", arrColumnName, arrColumnValue, arrColumnValueTypeAllowNull, arrCiphetColumnName, arrColumnValueDataType, arrCiphetColumnLength)

            ' ControlClosed is raised only after a save that did not throw, so a failed save
            ' leaves the designer open with its data intact.
            RaiseEvent ControlClosed()

        Catch ex As Exception
            ' Errors are logged to the location matching where the control runs. The full
            ' exception text is displayed only when show_error is True.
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
    ''' A public link cannot be combined with prompting for the location, so option 1 of
    ''' rbnSaveDestFolder is disabled while the box is checked. An already-selected option is not
    ''' changed by this.
    ''' </summary>
    Private Sub chkPublicLink_CheckedChanged(sender As Object, e As EventArgs) Handles chkPublicLink.CheckedChanged
        Try
            If chkPublicLink.Checked = True Then
                rbnSaveDestFolder.Properties.Items(1).Enabled = False
            Else
                rbnSaveDestFolder.Properties.Items(1).Enabled = True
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

    Private Sub rbnSaveDestFolder_SelectedIndexChanged(sender As Object, e As EventArgs) Handles rbnSaveDestFolder.SelectedIndexChanged
        Try
            ' The folder picker is usable only with the fixed-folder option, which is the only
            ' option whose folder is saved.
            If rbnSaveDestFolder.SelectedIndex = 0 Then
                btnDestFolder.Enabled = True
            Else
                btnDestFolder.Enabled = False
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

    Private Sub btnDestFolder_ButtonClick(sender As Object, e As ButtonPressedEventArgs) Handles btnDestFolder.ButtonClick
        Try
            Dim fOpenVault As frmOpenvault
            ' The vault browser is opened with the caller location matching ControlUseAt, filtered
            ' to *.msg in QSEARCH mode.
            If ControlUseAt = UseAt.Client Then
                fOpenVault = New frmOpenvault(UserID, "QSEARCH", "", False, "*.msg", "DV", False, OpenVault.frmOpenvault.OpenVaultCallFrom.Client)
            ElseIf ControlUseAt = UseAt.Server Then
                fOpenVault = New frmOpenvault(UserID, "QSEARCH", "", False, "*.msg", "DV", False, OpenVault.frmOpenvault.OpenVaultCallFrom.Server)
            End If

            fOpenVault.TopMost = True
            If fOpenVault.ShowDialog() = Windows.Forms.DialogResult.OK Then

                ' Only a 10-character ID is checked against cabinet restrictions. A restricted
                ' pick shows a message and exits before the button's text or tag change, so the
                ' previous folder stays selected.
                If fOpenVault.arrIDPath(0).ToString.Length = 10 Then
                    If IsCabinetRestricted(fOpenVault.arrIDPath(0).ToString) Then
                        XtraMessageBox.Show(Me, String.Format(My.Resources.A412, vbNewLine), strGalbeRioTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        fOpenVault.Dispose()
                        Exit Sub
                    End If
                End If
                ' The text shown is the name path after its first backslash, with a trailing
                ' backslash added. For example, Root\Finance\Invoices displays as
                ' Finance\Invoices\. A path with no backslash gets IndexOf -1, so the whole path
                ' is kept, and Root becomes Root\.
                btnDestFolder.Text = fOpenVault.arrNamePath(0).ToString.Substring(fOpenVault.arrNamePath(0).ToString.IndexOf("\") + 1, fOpenVault.arrNamePath(0).ToString.Length - fOpenVault.arrNamePath(0).ToString.IndexOf("\") - 1) & "\"
                ' Tag keeps the ID path of the chosen folder, while Text keeps the readable name.
                btnDestFolder.Tag = fOpenVault.arrIDPath(0).ToString
            End If
            fOpenVault.Dispose()
            ' Clearing the selection and moving the caret to the end shows the tail of a long
            ' folder path.
            btnDestFolder.SelectionLength = 0
            btnDestFolder.SelectionStart = btnDestFolder.Text.Length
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
    ''' The function returns True when at least one restriction row, joined to a folder template,
    ''' exists for the folder ID. A Nothing ID is treated as empty, and single quotes are doubled
    ''' inside the SQL literal. Any failure is logged at the client location and returns False, so
    ''' the folder is treated as unrestricted.
    ''' </summary>
    Public Function IsCabinetRestricted(ByVal CabinetID As String) As Boolean
        Try
            If Convert.ToInt32(objDB.cmdExecuteScalar("SELECT COUNT(*) FROM CABINETRESTRICTION C INNER JOIN FOLDERTEMPLATEMASTER FT ON C.TEMPLATEID=FT.TEMPLATEID WHERE C.FOLDERID='" & If(CabinetID, "").Replace("'", "''") & "'", False)) > 0 Then
                Return True
            End If
            Return False
        Catch ex As Exception
            WriteLogError(LogLocation.Client, ex)
            Return False
        End Try
    End Function

    Private Sub btnPrevious2_Click(sender As Object, e As EventArgs) Handles btnPrevious2.Click
        Try
            ' This moves back to the Word template tab page.
            tcEForms.SelectedTabPage = tpWordTemplate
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

    Private Sub txtOrgFileName_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtOrgFileName.KeyPress
        Try
            ' Setting KeyChar to Chr(0) drops the typed character, so these path separators and
            ' wildcard characters never reach the file name box.
            If e.KeyChar = "\" Or e.KeyChar = ":" Or e.KeyChar = "/" Or e.KeyChar = "?" Or e.KeyChar = "*" Or e.KeyChar = "<" Or e.KeyChar = ">" Or e.KeyChar = "|" Then
                e.KeyChar = Chr(0)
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

    Private Sub navControls_MouseDown(sender As Object, e As MouseEventArgs) Handles navControls.MouseDown
        ' A left press on a nav bar link starts a Move drag whose data is the NavBarItem itself.
        If e.Button = System.Windows.Forms.MouseButtons.Left Then
            Dim hitInfo As NavBarHitInfo = navControls.CalcHitInfo(New System.Drawing.Point(e.X, e.Y))
            If hitInfo.InLink Then
                navControls.DoDragDrop(hitInfo.Link.Item, DragDropEffects.Move)
            End If
        End If
    End Sub

    Private Sub navControls_MouseMove(sender As Object, e As MouseEventArgs) Handles navControls.MouseMove
    End Sub

    Private Sub GridControl1_DragEnter(sender As Object, e As DragEventArgs) Handles GridControl1.DragEnter
        Try
            ' The Move effect is allowed for any dragged data, without inspecting what it is.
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
    ''' Nav bar item names are mapped to designer groups. The comparison is case-sensitive, so
    ''' NbiCurrentDate must keep its capital N. Any name not listed falls through to Index. If an
    ''' exception is caught, the function ends without a Return, so the enum's zero value is
    ''' returned.
    ''' </summary>
    Public Function getGroupName(ByVal str As String) As SelecterNavBarGroup
        Try
            If str = "nbiDocNotes" Or str = "nbiDocDesc" Or str = "nbiSection" Or str = "nbiTextBox" Then
                Return SelecterNavBarGroup.DocumentProperty
            ElseIf str = "nbiLabel" Or str = "nbiRadioButton" Or str = "nbiComboBox" Or str = "nbiCheckBOx" Or str = "nbiHeader" Or str = "nbiDate" Or str = "nbiSpacer" Then
                Return SelecterNavBarGroup.UserControl
            ElseIf str = "nbiAttachments" Then
                Return SelecterNavBarGroup.Attachment
            ElseIf str = "nbiTable" Then
                Return SelecterNavBarGroup.Table
            ElseIf str = "nbiUserName" Or str = "NbiCurrentDate" Or str = "nbiCurrentVersion" Then
                Return SelecterNavBarGroup.DynamicIndex
            Else
                Return SelecterNavBarGroup.Index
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
    End Function

End Class
