' Loads the field definitions of one e-form from EFORM_DETAILS into an editable grid, lets the
' user fill in the values, then merges those values into the form's stored Word template and saves
' the result as new files through stored procedures. frmEForm_Load builds dtControls, the grid's
' data source, with one row per field. CalcRowHeight and CustomRowCellEdit then size each row and
' choose its editor from the row's TYPE. SimpleButton1_Click loads DOCTEMPLATE into the shared
' docServer and replaces each <name/> placeholder in the RTF with the value of the row whose NAME
' matches. It then calls InsertFile, which reads the EFORM_MASTER flags, picks a destination
' folder, calls createDynamicFolder and runs NEWFILE once or twice. formId must be set by the
' constructor before Load runs, and fileSize and destinationFolderId are fields that carry state
' from the click handler into InsertFile.
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraEditors.DXErrorProvider
Imports System.IO
Imports System.Xml
Imports DevExpress.XtraEditors
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraRichEdit
Imports DevExpress.XtraRichEdit.API.Layout
Imports GalbeRio

Public Class frmEForm
    ''' <summary>
    ''' Holds one row per form field with a fixed schema. The grid displays it, the option editors
    ''' look up ITEMS in it, and the merge matches placeholders against its NAME column. TABLE rows
    ''' keep a CustomEditor.MyItem in VALUE; every other row keeps a plain value.
    ''' </summary>
    Dim dtControls As DataTable = New DataTable
    ''' <summary>
    ''' Raw EFORM_DETAILS query result. Load copies it into dtControls and nothing else reads it.
    ''' </summary>
    Dim dtData As DataTable = New DataTable
    ''' <summary>
    ''' Set only by the constructor. Every EFORM_DETAILS and EFORM_MASTER query uses it as the
    ''' FORMID key, with quotes doubled.
    ''' </summary>
    Dim formId As String
    Dim dsFile As DataSet
    ''' <summary>
    ''' Byte length of the DOCTEMPLATE read by the click handler. InsertFile sends it as FSIZE for
    ''' both the PDF and the original, so it must be set before InsertFile runs.
    ''' </summary>
    Dim fileSize As Integer
    ''' <summary>
    ''' One document server shared by the click handler and InsertFile. It holds the template, then
    ''' the merged document, and InsertFile saves or exports whatever it holds at that moment.
    ''' </summary>
    Dim docServer As RichEditDocumentServer = New RichEditDocumentServer()
    ''' <summary>
    ''' InsertFile sets this from the dialog or DESTFOLDER, and createDynamicFolder then overwrites
    ''' it. As a field it keeps its value from one submit to the next.
    ''' </summary>
    Dim destinationFolderId As String
    Private myeditorContent1 As CustomEditor.EditorContent

    ''' <summary>
    ''' Builds the typed dtControls schema first, because ImportRow and the manual TABLE copy both
    ''' write into these columns by name. It then fills dtControls from the query and configures the
    ''' bound view.
    ''' </summary>
    Private Sub frmEForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            ' NAME serves three purposes: it is the visible label, the key for the ITEMS lookup in
            ' CustomRowCellEdit, and the placeholder keyword the merge matches.
            dtControls.Columns.Add("NAME")
            ' VALUE is typed Object so TABLE rows can hold a MyItem while other rows hold plain
            ' values.
            dtControls.Columns.Add("VALUE", Type.GetType("System.Object"))
            dtControls.Columns.Add("EDIT")
            ' Typed Boolean so the check editor that CustomRowCellEdit gives this column binds to
            ' a real flag.
            dtControls.Columns.Add("MANDATORYFIELD", Type.GetType("System.Boolean"))
            dtControls.Columns.Add("TYPE")
            ' ITEMS holds the comma-separated choices for CHECKBOX, RADIOBUTTON and COMBOBOX rows.
            dtControls.Columns.Add("ITEMS")
            dtControls.Columns.Add("HINT")
            dtControls.Columns.Add("EXTENSIONS")
            dtControls.Columns.Add("APPENDTOPDF", Type.GetType("System.Boolean"))
            dtControls.Columns.Add("ISATTACHMENT", Type.GetType("System.Boolean"))
            dtControls.Columns.Add("ATTACHMENTOPP")
            dtControls.Columns.Add("ATTACHMENTSIZE")
            ' LINENUMBER is read by the MEMO editor as its line count.
            dtControls.Columns.Add("LINENUMBER")
            dtControls.Columns.Add("PROPERTYID")
            dtControls.Columns.Add("HIDE2")
            ' Single quotes are doubled so formId stays inside the SQL string literal.
            dtData = objDB.cmdDataTable("SELECT CNAME AS NAME,CVALUE AS VALUE,CTYPE AS TYPE,CITEMS AS ITEMS,ISMANDATORY AS MANDATORYFIELD,HINT,EXTENSIONS,APPENDTOPDF,ISATTACHMENT,ATTACHOP AS ATTACHMENTOPP,ATTACHMENTSIZE,PROPERTYID FROM EFORM_DETAILS WHERE FORMID= '" & Replace(formId, "'", "''") & "'")
            ' TABLE rows are rebuilt by hand because their VALUE arrives as serialized XML and
            ' must become a MyItem first. Every other type is copied across as it is.
            For i As Integer = 0 To dtData.Rows.Count - 1
                If dtData.Rows(i)("TYPE").ToString = "TABLE" Then
                    Dim drow As DataRow
                    ' NewRow only gives a row shaped like dtControls. It does not belong to the
                    ' table until Rows.Add below.
                    drow = dtControls.NewRow


                    Dim dg As CustomEditor.MyItem = New CustomEditor.MyItem
                    ' The string must be the XML that XmlSerializer writes for a DataTable. On
                    ' failure deserializeXML logs and returns Nothing, leaving a MyItem with no
                    ' grid.
                    dg.dtGrid = deserializeXML(dtData.Rows(i)("VALUE"))
                    ' CalcRowHeight reads showColHeader to decide whether to add room for a header
                    ' above the embedded grid.
                    dg.Edittable = True
                    dg.showColHeader = True
                    ' The stored fields are copied one by one, so any column added to the query
                    ' must also be added here for TABLE rows.
                    drow.Item("NAME") = dtData.Rows(i)("NAME")
                    drow.Item("VALUE") = dg
                    drow.Item("EDIT") = ""
                    drow.Item("MANDATORYFIELD") = dtData.Rows(i)("MANDATORYFIELD")
                    drow.Item("TYPE") = dtData.Rows(i)("TYPE")
                    drow.Item("ITEMS") = dtData.Rows(i)("ITEMS")
                    drow.Item("HINT") = dtData.Rows(i)("HINT")
                    drow.Item("EXTENSIONS") = dtData.Rows(i)("EXTENSIONS")
                    drow.Item("APPENDTOPDF") = dtData.Rows(i)("APPENDTOPDF")
                    drow.Item("ISATTACHMENT") = dtData.Rows(i)("ISATTACHMENT")
                    drow.Item("ATTACHMENTOPP") = dtData.Rows(i)("ATTACHMENTOPP")
                    drow.Item("ATTACHMENTSIZE") = dtData.Rows(i)("ATTACHMENTSIZE")
                    drow.Item("PROPERTYID") = dtData.Rows(i)("PROPERTYID")
                    drow.Item("LINENUMBER") = ""
                    drow.Item("PROPERTYID") = ""
                    drow.Item("HIDE2") = ""

                    ' Adding the row makes the TABLE field appear in the grid in the same position
                    ' it had in the query result.
                    dtControls.Rows.Add(drow)

                Else
                    ' ImportRow copies values by column name. EDIT, LINENUMBER and HIDE2 are not
                    ' in the query, so they stay null on these rows.
                    dtControls.ImportRow(dtData.Rows(i))
                End If


            Next


            ' The view builds its columns from dtControls. Any failure in the column setup below
            ' is swallowed by the empty catch, leaving the grid partly configured.
            GridControl1.DataSource = dtControls

            ' Only NAME, VALUE and MANDATORYFIELD are made visible here. The other definition
            ' columns stay in the bound data for the editors and the merge but are not shown.
            GridView1.Columns("NAME").Visible = True
            GridView1.Columns("VALUE").Visible = True
            GridView1.Columns("TYPE").Visible = False
            GridView1.Columns("ITEMS").Visible = False
            GridView1.Columns("LINENUMBER").Visible = False
            GridView1.Columns("MANDATORYFIELD").Visible = True
            GridView1.Columns("HINT").Visible = False
            GridView1.Columns("EXTENSIONS").Visible = False
            GridView1.Columns("APPENDTOPDF").Visible = False
            GridView1.Columns("ISATTACHMENT").Visible = False
            GridView1.Columns("ATTACHMENTOPP").Visible = False
            GridView1.Columns("ATTACHMENTSIZE").Visible = False
            GridView1.Columns("PROPERTYID").Visible = False
            GridView1.Columns("HIDE2").Visible = False

            ' VALUE is given the widest column because it hosts the editors, including the
            ' embedded TABLE grid.
            GridView1.Columns("NAME").Width = 100
            GridView1.Columns("VALUE").Width = 250

            GridView1.Columns("NAME").Caption = "Name"
            GridView1.Columns("VALUE").Caption = "Value"
            ' The blank caption and a width of 10 make MANDATORYFIELD a narrow marker column. Its
            ' check editor comes from CustomRowCellEdit.
            GridView1.Columns("MANDATORYFIELD").Caption = " "
            GridView1.Columns("MANDATORYFIELD").Width = 10

            ' NAME can be neither edited nor focused, so keyboard navigation lands only on the
            ' VALUE cells.
            GridView1.Columns("NAME").OptionsColumn.AllowEdit = False
            GridView1.Columns("NAME").OptionsColumn.AllowFocus = False
            GridView1.Columns("VALUE").OptionsColumn.AllowFocus = True
            GridView1.Columns("TYPE").OptionsColumn.AllowFocus = False
            GridView1.Columns("ITEMS").OptionsColumn.AllowFocus = False
            GridView1.Columns("MANDATORYFIELD").OptionsColumn.AllowFocus = False
            GridView1.Columns("HINT").OptionsColumn.AllowFocus = False
            GridView1.Columns("EXTENSIONS").OptionsColumn.AllowFocus = False
            GridView1.Columns("APPENDTOPDF").OptionsColumn.AllowFocus = False
            GridView1.Columns("ISATTACHMENT").OptionsColumn.AllowFocus = False
            GridView1.Columns("ATTACHMENTOPP").OptionsColumn.AllowFocus = False
            GridView1.Columns("ATTACHMENTSIZE").OptionsColumn.AllowFocus = False



            ' The flag shows the field definition and is not user input, so it stays read-only.
            GridView1.Columns("MANDATORYFIELD").OptionsColumn.AllowEdit = False

            ' This replaces the separator height of 2 set in the designer.
            GridView1.RowSeparatorHeight = 10

        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Rebuilds a DataTable from XML text. An XmlSerializer for the DataTable type reads through an
    ''' XmlTextReader over a StringReader, and the Object result is converted to DataTable on
    ''' return.
    ''' </summary>
    Public Function deserializeXML(s As String) As DataTable
        Try
            ' This instance only supplies the type to the serializer. Deserialize returns a new
            ' table.
            Dim dt As DataTable = New DataTable("MYTABLE")
            Dim dserialize As Xml.Serialization.XmlSerializer = New Xml.Serialization.XmlSerializer(dt.GetType())
            Dim st As StringReader = New StringReader(s)
            Dim xmldoc As XmlTextReader = New XmlTextReader(st)
            Return dserialize.Deserialize(xmldoc)

        Catch Ex As Exception

            ' The error is always logged, and it is shown in a message box only when show_error is
            ' True.
            WriteLogServer(Ex.ToString)
            If show_error = True Then
                MessageBox.Show(Ex.ToString)
            End If

        End Try

    End Function

    ''' <summary>
    ''' Declaring this constructor removes the parameterless one, so every instance receives a form
    ''' id. InitializeComponent runs first so the designer controls exist before Load.
    ''' </summary>
    Public Sub New(fid As String)
        InitializeComponent()
        formId = fid
    End Sub

    ''' <summary>
    ''' Raised for each row as the view lays it out. Only TABLE rows are resized, so all other rows
    ''' keep the height the view passes in.
    ''' </summary>
    Private Sub GridView1_CalcRowHeight(sender As Object, e As DevExpress.XtraGrid.Views.Grid.RowHeightEventArgs) Handles GridView1.CalcRowHeight
        Try
            Dim gridView As GridView = TryCast(sender, GridView)
            ' The TYPE cell is compared exactly, so a lowercase "table" keeps the default height.
            If gridView.GetRowCellValue(e.RowHandle, "TYPE").ToString = "TABLE" Then
                If CType(gridView.GetRowCellValue(e.RowHandle, "VALUE"), CustomEditor.MyItem).showColHeader = True Then
                    ' With an incoming height of 15 and a 3-row grid, the row becomes 3 * (15 + 2)
                    ' + 20 = 71. The extra 20 makes room for the column header. An empty grid
                    ' gives 20, or 0 without a header. A Nothing grid throws and is only logged.
                    e.RowHeight = CType(gridView.GetRowCellValue(e.RowHandle, "VALUE"), CustomEditor.MyItem).dtGrid.Rows.Count * (e.RowHeight + 2) + 20
                Else
                    ' Without a header, a 3-row grid at an incoming height of 15 gives 3 * (15 +
                    ' 2) = 51.
                    e.RowHeight = CType(gridView.GetRowCellValue(e.RowHandle, "VALUE"), CustomEditor.MyItem).dtGrid.Rows.Count * (e.RowHeight + 2)
                End If


            End If
        Catch ex As Exception
            ' As in deserializeXML, the error is always logged and shown only when show_error is
            ' True.
            WriteLogServer(ex.ToString)
            If show_error = True Then
                MessageBox.Show(ex.ToString)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Raised per cell while drawing and editing. A new repository item is built on each call,
    ''' chosen by the row's TYPE. Cells left without an assigned item keep the column's default
    ''' editor.
    ''' </summary>
    Private Sub GridView1_CustomRowCellEdit(sender As Object, e As DevExpress.XtraGrid.Views.Grid.CustomRowCellEditEventArgs) Handles GridView1.CustomRowCellEdit
        Try
            ' For NAME cells nothing is assigned, whatever the TYPE, so they keep the default
            ' editor.
            If e.Column.FieldName = "NAME" Then
                If GridView1.GetRowCellValue(e.RowHandle, Me.GridView1.Columns("TYPE")).ToString = "HEADER" Then

                End If
            ElseIf e.Column.FieldName = "VALUE" Then
                ' MEMO, TEXTBOX, READONLYLABEL, CHECKBOX, RADIOBUTTON, COMBOBOX, HEADER and TABLE
                ' must match exactly. TEXT, INPUT, SECTION, NUMBER, STATIC and DATE match in any
                ' case.
                If GridView1.GetRowCellValue(e.RowHandle, Me.GridView1.Columns("TYPE")).ToString = "MEMO" Then
                    ' Multi-line editor for MEMO rows, sized by the row's own line count.
                    Dim headerTextEdit As New RepositoryItemMemoEdit
                    headerTextEdit.Appearance.Options.UseBackColor = True
                    headerTextEdit.Name = "controlMemoEdit"
                    headerTextEdit.AutoHeight = True
                    ' LinesCount takes the LINENUMBER text, converted to an integer when it is
                    ' assigned.
                    headerTextEdit.LinesCount = GridView1.GetRowCellValue(e.RowHandle, GridView1.Columns("LINENUMBER")).ToString
                    headerTextEdit.BorderStyle = BorderStyles.Flat
                    e.RepositoryItem = headerTextEdit

                ElseIf GridView1.GetRowCellValue(e.RowHandle, Me.GridView1.Columns("TYPE")).ToString = "TEXTBOX" Or GridView1.GetRowCellValue(e.RowHandle, Me.GridView1.Columns("TYPE")).ToString.ToUpper = "TEXT" Then
                    Dim headerTextEdit As New RepositoryItemTextEdit
                    headerTextEdit.Appearance.Options.UseBackColor = True
                    headerTextEdit.Name = "controlTextEdit"
                    headerTextEdit.BorderStyle = BorderStyles.Flat
                    e.RepositoryItem = headerTextEdit

                ElseIf GridView1.GetRowCellValue(e.RowHandle, Me.GridView1.Columns("TYPE")).ToString = "READONLYLABEL" Then
                    ' Read-only editor, so the user sees the label but cannot type over it.
                    Dim headerTextEdit As New RepositoryItemTextEdit
                    headerTextEdit.Appearance.Options.UseBackColor = True
                    headerTextEdit.Name = "controlTextEditro"
                    headerTextEdit.BorderStyle = BorderStyles.Flat
                    headerTextEdit.ReadOnly = True
                    ' The label's NAME is copied into VALUE, so the merge writes the label text
                    ' into the document.
                    GridView1.SetRowCellValue(e.RowHandle, GridView1.Columns("VALUE"), GridView1.GetRowCellValue(e.RowHandle, GridView1.Columns("NAME")).ToString)
                    e.RepositoryItem = headerTextEdit

                ElseIf GridView1.GetRowCellValue(e.RowHandle, Me.GridView1.Columns("TYPE")).ToString.ToUpper = "INPUT" Or GridView1.GetRowCellValue(e.RowHandle, Me.GridView1.Columns("TYPE")).ToString.ToUpper = "SECTION" Then
                    Dim headerTextEdit As New RepositoryItemTextEdit
                    headerTextEdit.Appearance.Options.UseBackColor = True
                    headerTextEdit.Name = "controlTextBox"
                    headerTextEdit.BorderStyle = BorderStyles.Flat
                    e.RepositoryItem = headerTextEdit
                ElseIf GridView1.GetRowCellValue(e.RowHandle, Me.GridView1.Columns("TYPE")).ToString.ToUpper = "NUMBER" Then
                    ' Spin editor, so NUMBER values are entered as numbers.
                    Dim spinner As New RepositoryItemSpinEdit
                    spinner.Appearance.Options.UseBackColor = True
                    spinner.Name = "controlSpinner"
                    spinner.BorderStyle = BorderStyles.Flat
                    e.RepositoryItem = spinner

                ElseIf GridView1.GetRowCellValue(e.RowHandle, Me.GridView1.Columns("TYPE")).ToString.ToUpper = "STATIC" Then
                    ' STATIC rows get a flat lookup editor. No list source is assigned here.
                    Dim SelectColor As New RepositoryItemLookUpEdit
                    SelectColor.Appearance.Options.UseBackColor = True
                    SelectColor.Name = "controlLookup"
                    SelectColor.BorderStyle = BorderStyles.Flat
                    e.RepositoryItem = SelectColor

                ElseIf GridView1.GetRowCellValue(e.RowHandle, Me.GridView1.Columns("TYPE")).ToString.ToUpper = "DATE" Then
                    ' Date picker for DATE rows, matched in any case.
                    Dim headerTextEdit As New RepositoryItemDateEdit
                    headerTextEdit.Appearance.Options.UseBackColor = True
                    headerTextEdit.Name = "controlDTPicker"
                    headerTextEdit.BorderStyle = BorderStyles.Flat
                    e.RepositoryItem = headerTextEdit
                ElseIf GridView1.GetRowCellValue(e.RowHandle, Me.GridView1.Columns("TYPE")).ToString = "CHECKBOX" Then
                    ' Checked combo for CHECKBOX rows. Its items come from ITEMS, so the user can
                    ' tick several choices.
                    Dim comboCheckbox As New RepositoryItemCheckedComboBoxEdit
                    comboCheckbox.Name = "controlTextCHECKBOX"
                    comboCheckbox.BorderStyle = BorderStyles.Flat
                    ' The lookup goes by type and name, with quotes doubled for the filter
                    ' expression. When names repeat, only the first row's ITEMS are used.
                    Dim dragdropData() As DataRow = dtControls.Select("TYPE= 'CHECKBOX' AND NAME = '" & Replace(Convert.ToString(GridView1.GetRowCellValue(e.RowHandle, "NAME")), "'", "''") & "' ")
                    ' When no row matches, the editor keeps no items.
                    If dragdropData.Length > 0 Then
                        ' ITEMS is split on commas only. An empty ITEMS gives a single empty
                        ' entry.
                        Dim tokens2 As String() = dragdropData(0)("ITEMS").ToString.Split(","c)
                        For i As Integer = 0 To tokens2.Length - 1
                            comboCheckbox.Items.Add(tokens2(i).ToString)
                        Next
                    End If
                    e.RepositoryItem = comboCheckbox
                    GridView1.SetRowCellValue(e.RowHandle, GridView1.Columns("CONTROLVALUE"), GridView1.GetRowCellValue(e.RowHandle, GridView1.Columns("CONTROLPROPERTY")).ToString)

                ElseIf GridView1.GetRowCellValue(e.RowHandle, Me.GridView1.Columns("TYPE")).ToString = "RADIOBUTTON" Then
                    ' Radio group for RADIOBUTTON rows, with one button per ITEMS entry.
                    Dim comboRadioButton As New RepositoryItemRadioGroup
                    comboRadioButton.Appearance.Options.UseBackColor = True
                    comboRadioButton.Name = "controlTextRBN"
                    comboRadioButton.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
                    ' Same type-and-name lookup as CHECKBOX. Only the first matching row supplies
                    ' the options.
                    Dim dragdropData() As DataRow = dtControls.Select("TYPE= 'RADIOBUTTON' AND NAME = '" & Replace(Convert.ToString(GridView1.GetRowCellValue(e.RowHandle, "NAME")), "'", "''") & "' ")
                    If dragdropData.Length > 0 Then
                        Dim tokens2 As String() = dragdropData(0)("ITEMS").ToString.Split(","c)
                        For i As Integer = 0 To tokens2.Length - 1
                            ' The stored value is "Item" plus the index, not the shown text. For
                            ' example, ITEMS "Yes,No" stores Item0 or Item1, and that is what the
                            ' merge writes.
                            comboRadioButton.Items.Add(New DevExpress.XtraEditors.Controls.RadioGroupItem("Item" & i & "", tokens2(i).ToString))
                        Next
                    End If
                    e.RepositoryItem = comboRadioButton

                ElseIf GridView1.GetRowCellValue(e.RowHandle, Me.GridView1.Columns("TYPE")).ToString = "COMBOBOX" Then
                    ' Combo box for COMBOBOX rows. The items are the ITEMS entries, split on
                    ' commas.
                    Dim comboDragDrop As New RepositoryItemComboBox
                    comboDragDrop.Appearance.Options.UseBackColor = True
                    comboDragDrop.Name = "controlTextCMB"
                    Dim dragdropData() As DataRow = dtControls.Select("TYPE= 'COMBOBOX' AND NAME = '" & Replace(Convert.ToString(GridView1.GetRowCellValue(e.RowHandle, "NAME")), "'", "''") & "' ")
                    If dragdropData.Length > 0 Then
                        Dim tokens2 As String() = dragdropData(0)("ITEMS").ToString.Split(","c)
                        For i As Integer = 0 To tokens2.Length - 1
                            comboDragDrop.Items.Add(tokens2(i).ToString)
                        Next
                    End If
                    comboDragDrop.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
                    e.RepositoryItem = comboDragDrop

                ElseIf GridView1.GetRowCellValue(e.RowHandle, Me.GridView1.Columns("TYPE")).ToString = "HEADER" Then
                    ' Read-only and borderless, so HEADER rows read as section titles rather than
                    ' inputs.
                    Dim headerTextEdit As New RepositoryItemTextEdit
                    headerTextEdit.Appearance.Options.UseBackColor = True
                    headerTextEdit.Name = "controlHeader"
                    headerTextEdit.BorderStyle = BorderStyles.NoBorder
                    headerTextEdit.ReadOnly = True
                    e.RepositoryItem = headerTextEdit
                ElseIf GridView1.GetRowCellValue(e.RowHandle, Me.GridView1.Columns("TYPE")).ToString = "TABLE" Then

                    ' Hosts an EditorContent control inside the cell. The cell's value is the
                    ' MyItem that Load placed in VALUE.
                    Dim anyctrl As New CustomEditor.RepositoryItemAnyControl
                    ' Each TABLE cell gets a new editor, and the field keeps only the most recent
                    ' one.
                    myeditorContent1 = New CustomEditor.EditorContent
                    anyctrl.Control = myeditorContent1
                    e.RepositoryItem = anyctrl

                End If
            ElseIf e.Column.FieldName = "EDIT" Then
                ' EDIT cells get a button editor with text editing disabled, so only its two
                ' buttons respond.
                Dim memoEdit As RepositoryItemButtonEdit = New RepositoryItemButtonEdit()
                memoEdit.TextEditStyle = TextEditStyles.DisableTextEditor

                ' The default button is removed first so that only Edit and Delete remain.
                memoEdit.Buttons.Clear()
                memoEdit.Buttons.Add(New EditorButton(ButtonPredefines.Redo, "Edit selected field"))
                memoEdit.Buttons.Add(New EditorButton(ButtonPredefines.Delete, "Delete selected field"))
                e.RepositoryItem = memoEdit
            ElseIf e.Column.FieldName = "MANDATORYFIELD" Then
                ' NullStyle Unchecked makes a null MANDATORYFIELD display as unchecked rather than
                ' indeterminate.
                Dim headerTextEdit As New RepositoryItemCheckEdit()
                headerTextEdit.NullStyle = StyleIndeterminate.Unchecked
                headerTextEdit.Tag = "Mandatory Field"
                headerTextEdit.Caption = "Rohan"
                headerTextEdit.Name = "chkmandateField"
                ' With UserDefined style, the checked state is drawn from image index 0.
                headerTextEdit.CheckStyle = DevExpress.XtraEditors.Controls.CheckStyles.UserDefined
                headerTextEdit.ImageIndexChecked = 0
                e.RepositoryItem = headerTextEdit
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Loads the template, merges the field values into its RTF, replaces the document with the
    ''' result, and hands off to InsertFile. Any exception before InsertFile stops the submit with
    ''' no message.
    ''' </summary>
    Private Sub SimpleButton1_Click(sender As Object, e As EventArgs) Handles SimpleButton1.Click
        Try


            Dim myDocument As DevExpress.XtraRichEdit.API.Native.Document = docServer.Document
            ' Counts the TABLE placeholders merged so far and is used as the index of the table
            ' just created.
            Dim objTableCount As Integer = 0

            ' The query result is cast straight to bytes. No template row, or a null template,
            ' throws at Length, and the empty catch ends the submit silently.
            Dim file As Byte() = CType(objDB.cmdExecuteScalar("SELECT DOCTEMPLATE FROM EFORM_MASTER WHERE FORMID='" & Replace(formId, "'", "''") & "'", False), Byte())
            ' Stored in the field because InsertFile reports this size as FSIZE.
            fileSize = file.Length

            Dim arrContent() As Byte = file
            Dim streamDocx As System.IO.Stream
            ' The stream reads the template bytes straight from the array.
            streamDocx = New System.IO.MemoryStream(arrContent)

            ' The bytes are read as OpenXml, so DOCTEMPLATE must hold a docx-format document.
            docServer.LoadDocument(streamDocx, DevExpress.XtraRichEdit.DocumentFormat.OpenXml)

            ' This writes a copy of the loaded template to a fixed path on C:. If that write
            ' fails, the merge stops in the empty catch.
            docServer.SaveDocument("C:\rohan1.doc", DevExpress.XtraRichEdit.DocumentFormat.OpenXml)

            ' The merge works on the whole document as RTF text, so placeholders are found in the
            ' markup and not in the visible text.
            Dim strBody As String = docServer.Document.RtfText
            Dim closeCount As Integer = docServer.Document.RtfText.Length

            Dim tokens() As String
            ' Token 0 is everything before the first '<', and each later token starts with a
            ' placeholder. The split runs on the RTF markup, not on plain text, so the RTF around
            ' a placeholder must keep it in one piece.
            tokens = strBody.Split("<"c)


            Dim bodyText As String = ""
            ' bodyText is built up token by token and becomes the new document content after the
            ' loop.
            For cNode As Integer = 0 To tokens.Count - 1
                ' Loop over results.
                If cNode = 0 Then
                    ' The text before the first '<' is copied unchanged.
                    bodyText = tokens(cNode).ToString

                ElseIf tokens(cNode).ToString = "" Then
                ElseIf tokens(cNode).Substring(0, tokens(cNode).LastIndexOf(">") - 1) = "" Then
                Else
                    ' Example: the RTF "Dear <Name/>, hello" splits into "Dear " and "Name/>,
                    ' hello", giving keyword "Name" and textPart ", hello". Every row whose NAME
                    ' equals the keyword appends its value, so duplicate names insert the value
                    ' more than once. A keyword with no matching row appends nothing, and its
                    ' textPart is dropped with it.
                    Dim keyword As String = tokens(cNode).Substring(0, tokens(cNode).LastIndexOf(">") - 1)
                    ' textPart is everything after the token's last '>'. It is re-appended only
                    ' when a row matches.
                    Dim textPart As String = tokens(cNode).Substring(tokens(cNode).LastIndexOf(">") + 1, tokens(cNode).Length - tokens(cNode).LastIndexOf(">") - 1)


                    ' Every row is checked against the keyword, so each match appends its own
                    ' value.
                    For i As Integer = 0 To dtControls.Rows.Count - 1
                        If keyword = dtControls.Rows(i)("NAME").ToString Then
                            ' TABLE rows are turned into a real document table, and their RTF is
                            ' spliced into bodyText.
                            If dtControls.Rows(i)("TYPE").ToString = "TABLE" Then

                                ' Clearing the document first means that the RTF read back below
                                ' contains only the new table.
                                docServer.Document.RtfText = ""
                                Dim pos As DevExpress.XtraRichEdit.API.Native.DocumentPosition = myDocument.Range.End

                                ' The empty insert at the document end gives a range whose end is
                                ' where the table is created.
                                Dim myRange As DevExpress.XtraRichEdit.API.Native.DocumentRange = myDocument.InsertSingleLineText(pos, "")

                                Dim mytable As CustomEditor.MyItem = New CustomEditor.MyItem
                                ' The MyItem stored in VALUE replaces the new instance created on
                                ' the line above.
                                mytable = dtControls.Rows(i)("VALUE")


                                ' The table is created with the same row and column counts as the
                                ' embedded grid, so the n and m indexes below stay within dtGrid.
                                myDocument.Tables.Create(myRange.End, mytable.dtGrid.Rows.Count, mytable.dtGrid.Columns.Count, DevExpress.XtraRichEdit.API.Native.AutoFitBehaviorType.AutoFitToContents)

                                Dim currentTable As DevExpress.XtraRichEdit.API.Native.Table = myDocument.Tables(objTableCount)
                                ' Iterate through all the table rows and cells
                                ' and insert texts into them.
                                Dim currentTableFromDoc As DevExpress.XtraRichEdit.API.Native.Table = docServer.Document.Tables(objTableCount)

                                For n As Integer = 0 To currentTableFromDoc.Rows.Count - 1
                                    Dim currentRow As DevExpress.XtraRichEdit.API.Native.TableRow = currentTableFromDoc.Rows(n)
                                    ' Iterate through all the cells in a row.
                                    For m As Integer = 0 To currentRow.Cells.Count - 1
                                        Dim currentCell As DevExpress.XtraRichEdit.API.Native.TableCell = currentRow(m)
                                        ' Insert a text into the current cell.
                                        docServer.Document.InsertText(currentCell.Range.Start, mytable.dtGrid.Rows(n).Item(m).ToString)
                                    Next
                                Next

                                ' Moves the index on, so the next TABLE placeholder looks up the
                                ' table after this one.
                                objTableCount = objTableCount + 1

                                ' The document's full RTF, which now holds only this table, is
                                ' appended, followed by the text after the placeholder.
                                bodyText = bodyText & docServer.Document.RtfText & textPart

                            Else
                                ' A DBNull value becomes "" and inserts nothing, but textPart is
                                ' still kept. Values are inserted into the RTF as is, so '\', '{'
                                ' and '}' in a value are read as RTF markup when the text is
                                ' reloaded.
                                bodyText = bodyText & dtControls.Rows(i)("VALUE").ToString & textPart

                            End If

                        End If
                    Next

                End If

            Next


            docServer.Document.RtfText = ""
            ' The document is cleared first, then replaced by the assembled text, so nothing from
            ' the template survives except what bodyText carries.
            docServer.Document.RtfText = bodyText
            ' The merged document is also written to a fixed file on C: before it is stored. A
            ' failure here ends the submit before InsertFile runs.
            docServer.SaveDocument("C:\NAME_1_2.docx", DevExpress.XtraRichEdit.DocumentFormat.OpenXml)

            ' The result is not checked. InsertFile reports its own errors.
            InsertFile()

        Catch ex As Exception


        End Try

    End Sub

    ''' <summary>
    ''' Stores the merged document through the NEWFILE procedure as a PDF, as the original, or as
    ''' both, depending on the EFORM_MASTER flags. It returns True when it reaches NewExec and False
    ''' after any exception.
    ''' </summary>
    Private Function InsertFile() As Boolean

        ' Seven parallel lists describe the procedure parameters: names, values, directions,
        ' output values, types and sizes. The same index must refer to the same parameter in every
        ' list.
        Dim objOperations As New ArrayList
        Dim objOpValue As New ArrayList
        Dim objOpDataType As New ArrayList
        Dim objOutParams As New ArrayList
        Dim objOpDirection As New ArrayList
        Dim objOutSize As New ArrayList
        ' Used only as the dsFile row index in the Else branches.
        Dim fileCount As Integer = 0
        Dim objFileIDs As New ArrayList()
        Dim b As Boolean


        Try
            ' insertByProp is a local that is set True here and not reassigned, so each If
            ' insertByProp branch below runs.
            Dim insertByProp As Boolean = True
            Dim dtAutoName As New DataTable

            ' Reads the flags and names that steer the rest of the method from the single
            ' EFORM_MASTER row for this form.
            dtAutoName = objDB.cmdDataTable("SELECT FILENAME,DESTFOLDER,DOCTEMPLATE,USERSECURITY,USERNOTIFICATION,ASSIGNEDPROFILE,SAVEDOCAS,SAVEORGINAL,PROMPTFORLOCATION FROM EFORM_MASTER WHERE FORMID='" & Replace(formId, "'", "''") & "'")

            ' Rows(0) assumes an EFORM_MASTER row exists for formId. With no row, or a DBNull
            ' flag, CBool throws, and the catch below shows and logs the error and returns False.
            If CBool(dtAutoName.Rows(0)("PROMPTFORLOCATION")) = True Then

                ' When PROMPTFORLOCATION is set, the user picks the destination in this dialog
                ' instead of DESTFOLDER being used.
                Dim openvaultObj As OpenVault.frmOpenvault
                openvaultObj = New OpenVault.frmOpenvault(strUserId, "QSEARCH", "", False, "*.msg", "DV", False, OpenVault.frmOpenvault.OpenVaultCallFrom.Setting)
                ' TopMost keeps the picker above the form while it is open.
                openvaultObj.TopMost = True
                ' If the dialog is cancelled, destinationFolderId keeps whatever it held before,
                ' which is Nothing on the first submit.
                If openvaultObj.ShowDialog() = DialogResult.OK Then
                    ' Only the last segment after the final backslash is kept as the folder id.
                    ' For example, "root\sub\X1" gives "X1".
                    destinationFolderId = openvaultObj.arrIDPath(0).ToString.Split("\").Last.ToString

                End If
            Else
                ' The same last-segment rule as for the dialog path is applied to the stored
                ' DESTFOLDER.
                destinationFolderId = dtAutoName.Rows(0)("DESTFOLDER").ToString.Split("\").Last.ToString

            End If

            ' This replaces destinationFolderId with the id returned by CREATEFOLDERPATH. If that
            ' call fails, its empty catch keeps the id chosen above.
            createDynamicFolder(dtAutoName.Rows(0)("FILENAME").ToString, destinationFolderId) 'Create dynamic folder name

            ' When SAVEDOCAS is set, the merged document is rendered to PDF and inserted first.
            If CBool(dtAutoName.Rows(0)("SAVEDOCAS")) = True Then 'save doc as pdf
                ' New lists are created so that no leftover parameters are sent with this call.
                objOperations = New ArrayList
                objOpValue = New ArrayList
                objOpDataType = New ArrayList
                objOutParams = New ArrayList
                objOpDirection = New ArrayList
                objOutSize = New ArrayList
                objOperations.Add("OPERATION")

                ' The parameter lists are matched by index, so each parameter must add exactly one
                ' name, value, direction, type and size. OPERATION here and PAGECOUNT below add
                ' their value only when insertByProp is True; with any other value the later
                ' values would shift onto the wrong names.
                If insertByProp = True Then
                    objOpValue.Add("IMPORT")
                End If

                objOpDirection.Add(1)
                objOpDataType.Add(SqlDbType.VarChar)
                objOutSize.Add(10)
                objOperations.Add("FILE_STATUS")
                ' FILE_STATUS is always NEWFILE for this insert.
                objOpValue.Add("NEWFILE")
                objOpDirection.Add(1)
                objOpDataType.Add(SqlDbType.VarChar)
                objOutSize.Add(10)
                ' SRCFLID is sent as DBNull.
                objOperations.Add("SRCFLID")
                objOpValue.Add(DBNull.Value)
                objOpDirection.Add(1)
                objOpDataType.Add(SqlDbType.Char)
                objOutSize.Add(15)
                objOperations.Add("FID")
                ' FID is the folder id as it stands after createDynamicFolder.
                objOpValue.Add(destinationFolderId)
                objOpDirection.Add(1)
                objOpDataType.Add(SqlDbType.Char)
                objOutSize.Add(10)
                objOperations.Add("FNAME")
                ' The PDF name is the last path segment up to its first '.', plus ".PDF". For
                ' example, "Forms\Report.v2.docx" gives "Report.PDF". Date placeholders in
                ' FILENAME are expanded only for the folder path, not here.
                Dim as2 As String = dtAutoName.Rows(0)("FILENAME").ToString.Split("\").Last.ToString.Split(".").First.ToString & ".PDF"
                objOpValue.Add(as2)
                objOpDirection.Add(1)
                objOpDataType.Add(SqlDbType.NVarChar)
                objOutSize.Add(255)
                objOperations.Add("FDESC")
                objOpValue.Add(DBNull.Value)

                objOpDirection.Add(1)
                objOpDataType.Add(SqlDbType.NVarChar)
                objOutSize.Add(500)

                objOperations.Add("FSIZE")
                ' fileSize is the byte count of the stored template read in the click handler, not
                ' of the PDF being inserted.
                objOpValue.Add(fileSize)
                objOpDirection.Add(1)
                objOpDataType.Add(SqlDbType.Float)
                objOutSize.Add(8)
                objOperations.Add("UID")
                ' UID, ATID and USERPROFILEDECISION are sent as fixed strings in both inserts.
                objOpValue.Add("UR0001")
                objOpDirection.Add(1)
                objOpDataType.Add(SqlDbType.Char)
                objOutSize.Add(6)

                objOperations.Add("VERNOTE")
                objOpValue.Add(DBNull.Value)
                objOpDirection.Add(1)
                objOpDataType.Add(SqlDbType.NVarChar)
                objOutSize.Add(255)
                ' THUMBNAIL's direction and type are added here, and its value and size are added
                ' in the branch below.
                objOperations.Add("THUMBNAIL")
                objOpDirection.Add(1)
                objOpDataType.Add(SqlDbType.VarBinary)
                Dim pageCnt1 As Integer = 0
                Dim fileSize1 As Double
                If insertByProp = True Then
                    ' The DESTFOLDER text, 170, 220, pageCnt1 and 1 are passed in. The returned
                    ' bytes, or DBNull when it returns Nothing, become the THUMBNAIL value.
                    Dim bytes1 As Byte() = CreateThumbnailNew(dtAutoName.Rows(0)("DESTFOLDER").ToString, 170, 220, pageCnt1, 1)
                    If bytes1 IsNot Nothing Then
                        objOpValue.Add(bytes1)
                        If bytes1 IsNot DBNull.Value Then
                            fileSize1 = bytes1.Length
                        Else
                            fileSize1 = 0
                        End If
                    Else
                        objOpValue.Add(DBNull.Value)
                        fileSize1 = 0
                    End If
                Else
                    objOpValue.Add(dsFile.Tables("CONTAINER").Rows(fileCount)("THUMBNAIL"))
                    Dim bArray As Byte()
                    If dsFile.Tables("CONTAINER").Rows(fileCount)("THUMBNAIL") IsNot DBNull.Value Then
                        bArray = dsFile.Tables("CONTAINER").Rows(fileCount)("THUMBNAIL")
                        fileSize1 = bArray.Length
                    Else
                        fileSize1 = 0
                    End If
                End If
                ' The THUMBNAIL size is the thumbnail's byte length, or 0 when none was made.
                objOutSize.Add(fileSize1)
                objOperations.Add("NOTES")
                objOpValue.Add(DBNull.Value)
                objOpDirection.Add(1)
                objOpDataType.Add(SqlDbType.NVarChar)
                ' NOTES and the later DBNull parameters of variable length are sent with a size of
                ' 0.
                objOutSize.Add(0)
                objOperations.Add("LINKTO")

                objOpValue.Add(DBNull.Value)
                objOpDirection.Add(1)
                objOpDataType.Add(SqlDbType.Char)
                objOutSize.Add(10)
                ' PAGECOUNT sends pageCnt1 as it stands after the thumbnail call.
                objOperations.Add("PAGECOUNT")
                If insertByProp = True Then
                    objOpValue.Add(pageCnt1)
                End If
                objOpDirection.Add(1)
                objOpDataType.Add(SqlDbType.Int)
                objOutSize.Add(4)
                objOperations.Add("OCRFLAG")
                objOpValue.Add(DBNull.Value)
                objOpDirection.Add(1)
                objOpDataType.Add(SqlDbType.SmallInt)
                objOutSize.Add(2)
                objOperations.Add("SECTIONID")
                objOpValue.Add(DBNull.Value)
                objOpDirection.Add(1)
                objOpDataType.Add(SqlDbType.Char)
                objOutSize.Add(10)
                objOperations.Add("SEID")
                ' SEID comes from USERSECURITY and PROFILEID from ASSIGNEDPROFILE, both as text.
                objOpValue.Add(dtAutoName.Rows(0)("USERSECURITY").ToString)
                objOpDirection.Add(1)
                objOpDataType.Add(SqlDbType.Char)
                objOutSize.Add(10)
                objOperations.Add("ATID")
                objOpValue.Add("AT00000001")
                objOpDirection.Add(1)
                objOpDataType.Add(SqlDbType.Char)
                objOutSize.Add(10)
                objOperations.Add("USERPROFILEDECISION")
                objOpValue.Add("1")
                objOpDirection.Add(1)
                objOpDataType.Add(SqlDbType.Char)
                objOutSize.Add(10)
                objOperations.Add("PROFILEID")
                objOpValue.Add(dtAutoName.Rows(0)("ASSIGNEDPROFILE").ToString)
                objOpDirection.Add(1)
                objOpDataType.Add(SqlDbType.Char)
                objOutSize.Add(6)
                objOperations.Add("PROPERTYIDS")
                objOpValue.Add(DBNull.Value)
                objOpDirection.Add(1)
                objOpDataType.Add(SqlDbType.VarChar)
                objOutSize.Add(1000)

                objOperations.Add("PROPERTYVALS")
                objOpValue.Add(DBNull.Value)
                objOpDirection.Add(1)
                objOpDataType.Add(SqlDbType.NVarChar)
                objOutSize.Add(1000)
                ' The three date parameters are added only under insertByProp, so they are sent as
                ' DBNull on this path.
                If insertByProp = True Then

                    objOperations.Add("CREATEDDATE")
                    objOpValue.Add(DBNull.Value)
                    objOpDirection.Add(1)
                    objOpDataType.Add(SqlDbType.DateTime)
                    objOutSize.Add(8)

                    objOperations.Add("MODIFIEDDATE")
                    objOpValue.Add(DBNull.Value)
                    objOpDirection.Add(1)
                    objOpDataType.Add(SqlDbType.DateTime)
                    objOutSize.Add(8)

                    objOperations.Add("ACCESSEDDATE")
                    objOpValue.Add(DBNull.Value)
                    objOpDirection.Add(1)
                    objOpDataType.Add(SqlDbType.DateTime)
                    objOutSize.Add(8)

                End If
                objOperations.Add("FILEID")
                objOpValue.Add(DBNull.Value)
                ' FILEID carries direction 3 and a DBNull value. The new id is read back from it
                ' after the call.
                objOpDirection.Add(3)
                objOpDataType.Add(SqlDbType.Char)
                objOutSize.Add(10)

                Dim re As DevExpress.XtraRichEdit.RichEditControl = New DevExpress.XtraRichEdit.RichEditControl
                Dim ms As System.IO.MemoryStream
                ms = New System.IO.MemoryStream()
                docServer.SaveDocument(ms, DevExpress.XtraRichEdit.DocumentFormat.OpenXml)
                Dim ms1 As System.IO.MemoryStream
                ms1 = New System.IO.MemoryStream()
                ' The PDF is rendered from the document's current content, which the click handler
                ' has already replaced with the merged text.
                docServer.ExportToPdf(ms1)

                ' The PDF bytes become the DOCUMENT parameter, and their length becomes its size.
                Dim arrContent1() As Byte = ms1.ToArray()
                objOperations.Add("DOCUMENT")
                objOpValue.Add(arrContent1)
                objOpDirection.Add(1)
                objOpDataType.Add(SqlDbType.VarBinary)
                ' nascSize1 is the PDF byte count, or 0 if the array were Nothing.
                Dim nascSize1 As Long = If(arrContent1 Is Nothing, 0, arrContent1.Length)
                objOutSize.Add(nascSize1)

                objOperations.Add("DOCUMENTTYPE")
                objOpValue.Add("0")
                objOpDirection.Add(1)
                objOpDataType.Add(SqlDbType.Char)
                objOutSize.Add(1)
                objOperations.Add("BASEDATE")
                objOpValue.Add(DBNull.Value)
                objOpDirection.Add(1)
                objOpDataType.Add(SqlDbType.DateTime)
                objOutSize.Add(8)
                objOperations.Add("DISPOSITIONDATE")
                objOpValue.Add(DBNull.Value)
                objOpDirection.Add(1)
                objOpDataType.Add(SqlDbType.DateTime)
                objOutSize.Add(8)
                objOperations.Add("SERIESID")
                objOpValue.Add(DBNull.Value)
                objOpDirection.Add(1)
                objOpDataType.Add(SqlDbType.Char)
                objOutSize.Add(10)
                objOperations.Add("CUSTFIELDIDS")
                objOpValue.Add(DBNull.Value)
                objOpDirection.Add(1)
                objOpDataType.Add(SqlDbType.VarChar)
                objOutSize.Add(0)
                objOperations.Add("CUSTFIElDVALUES")
                objOpValue.Add(DBNull.Value)
                objOpDirection.Add(1)
                objOpDataType.Add(SqlDbType.NVarChar)
                objOutSize.Add(0)
                objOperations.Add("HOLDTYPE")
                objOpValue.Add(DBNull.Value)
                objOpDirection.Add(1)
                objOpDataType.Add(SqlDbType.VarChar)
                objOutSize.Add(0)
                objOperations.Add("HOLDREASON")
                objOpValue.Add(DBNull.Value)
                objOpDirection.Add(1)
                objOpDataType.Add(SqlDbType.NVarChar)
                objOutSize.Add(0)

                objOperations.Add("VOLUME")
                objOpValue.Add(DBNull.Value)
                objOpDirection.Add(1)
                objOpDataType.Add(SqlDbType.Float)
                objOutSize.Add(0)
                objOperations.Add("FLAGID")
                objOpValue.Add(DBNull.Value)
                objOpDirection.Add(1)
                objOpDataType.Add(SqlDbType.Int)
                objOutSize.Add(0)
                objOperations.Add("WFID")
                objOpValue.Add(DBNull.Value)
                objOpDirection.Add(1)
                objOpDataType.Add(SqlDbType.Char)
                objOutSize.Add(10)

                ' One NEWFILE call with all the lists. Output values are collected into
                ' objOutParams.
                objDB.storeProcedureNonQuery("NEWFILE", objOperations, objOpValue, objOpDirection, objOutParams, objOpDataType, objOutSize)

                ' FILEID is the only parameter not marked direction 1, so the new file id is read
                ' as the first out parameter.
                Dim newFileId1 As String = objOutParams(0).ToString
                ' The lists are emptied once the id has been read.
                objOperations.Clear()
                objOpValue.Clear()
                objOpDirection.Clear()
                objOutParams.Clear()
                objOpDataType.Clear()
                objOutSize.Clear()


                ' Outcomes: SAVEDOCAS True with SAVEORGINAL False stores only the PDF. Both True
                ' stores the PDF and then the original. SAVEDOCAS False stores only the original,
                ' whatever SAVEORGINAL holds.
                If CBool(dtAutoName.Rows(0)("SAVEORGINAL")) = False Then
                    ' Jumps past the original insert straight to the success flag.
                    GoTo NewExec
                End If
            End If

            ' The original insert builds a fresh set of lists with the same parameter order as the
            ' PDF insert.
            objOperations = New ArrayList
            objOpValue = New ArrayList
            objOpDataType = New ArrayList
            objOutParams = New ArrayList
            objOpDirection = New ArrayList
            objOutSize = New ArrayList
            objOperations.Add("OPERATION")

            ' Same index rule as the PDF insert: OPERATION and PAGECOUNT add a value only under
            ' insertByProp, so every list stays aligned only while that flag is True.
            If insertByProp = True Then
                objOpValue.Add("IMPORT")
            End If

            objOpDirection.Add(1)
            objOpDataType.Add(SqlDbType.VarChar)
            objOutSize.Add(10)
            objOperations.Add("FILE_STATUS")
            objOpValue.Add("NEWFILE")
            objOpDirection.Add(1)
            objOpDataType.Add(SqlDbType.VarChar)
            objOutSize.Add(10)
            objOperations.Add("SRCFLID")
            objOpValue.Add(DBNull.Value)
            objOpDirection.Add(1)
            objOpDataType.Add(SqlDbType.Char)
            objOutSize.Add(15)
            objOperations.Add("FID")
            ' Sent to the same folder as the PDF.
            objOpValue.Add(destinationFolderId)
            objOpDirection.Add(1)
            objOpDataType.Add(SqlDbType.Char)
            objOutSize.Add(10)
            objOperations.Add("FNAME")
            ' The original keeps the full last segment of FILENAME, extension included.
            objOpValue.Add(dtAutoName.Rows(0)("FILENAME").ToString.Split("\").Last.ToString)
            objOpDirection.Add(1)
            objOpDataType.Add(SqlDbType.NVarChar)
            objOutSize.Add(255)
            objOperations.Add("FDESC")
            objOpValue.Add(DBNull.Value)

            objOpDirection.Add(1)
            objOpDataType.Add(SqlDbType.NVarChar)
            objOutSize.Add(500)

            objOperations.Add("FSIZE")
            ' The template size is sent again for the original.
            objOpValue.Add(fileSize)
            objOpDirection.Add(1)
            objOpDataType.Add(SqlDbType.Float)
            objOutSize.Add(8)
            objOperations.Add("UID")
            objOpValue.Add("UR0001")
            objOpDirection.Add(1)
            objOpDataType.Add(SqlDbType.Char)
            objOutSize.Add(6)

            objOperations.Add("VERNOTE")
            objOpValue.Add(DBNull.Value)
            objOpDirection.Add(1)
            objOpDataType.Add(SqlDbType.NVarChar)
            objOutSize.Add(255)
            objOperations.Add("THUMBNAIL")
            objOpDirection.Add(1)
            objOpDataType.Add(SqlDbType.VarBinary)
            Dim pageCnt As Integer = 0
            Dim fileSize2 As Double
            If insertByProp = True Then
                ' Same thumbnail call as in the PDF insert, this time filling pageCnt for
                ' PAGECOUNT.
                Dim bytes As Byte() = CreateThumbnailNew(dtAutoName.Rows(0)("DESTFOLDER").ToString, 170, 220, pageCnt, 1)
                If bytes IsNot Nothing Then
                    objOpValue.Add(bytes)
                    If bytes IsNot DBNull.Value Then
                        fileSize2 = bytes.Length
                    Else
                        fileSize2 = 0
                    End If
                Else
                    objOpValue.Add(DBNull.Value)
                    fileSize2 = 0
                End If
            Else
                objOpValue.Add(dsFile.Tables("CONTAINER").Rows(fileCount)("THUMBNAIL"))
                Dim bArray As Byte()
                If dsFile.Tables("CONTAINER").Rows(fileCount)("THUMBNAIL") IsNot DBNull.Value Then
                    bArray = dsFile.Tables("CONTAINER").Rows(fileCount)("THUMBNAIL")
                    fileSize2 = bArray.Length
                Else
                    fileSize2 = 0
                End If
            End If
            objOutSize.Add(fileSize2)
            objOperations.Add("NOTES")
            objOpValue.Add(DBNull.Value)
            objOpDirection.Add(1)
            objOpDataType.Add(SqlDbType.NVarChar)
            objOutSize.Add(0)
            objOperations.Add("LINKTO")

            objOpValue.Add(DBNull.Value)
            objOpDirection.Add(1)
            objOpDataType.Add(SqlDbType.Char)
            objOutSize.Add(10)
            objOperations.Add("PAGECOUNT")
            If insertByProp = True Then
                objOpValue.Add(pageCnt)
            End If
            objOpDirection.Add(1)
            objOpDataType.Add(SqlDbType.Int)
            objOutSize.Add(4)
            objOperations.Add("OCRFLAG")
            objOpValue.Add(DBNull.Value)
            objOpDirection.Add(1)
            objOpDataType.Add(SqlDbType.SmallInt)
            objOutSize.Add(2)
            objOperations.Add("SECTIONID")
            objOpValue.Add(DBNull.Value)
            objOpDirection.Add(1)
            objOpDataType.Add(SqlDbType.Char)
            objOutSize.Add(10)
            objOperations.Add("SEID")
            objOpValue.Add(dtAutoName.Rows(0)("USERSECURITY").ToString)
            objOpDirection.Add(1)
            objOpDataType.Add(SqlDbType.Char)
            objOutSize.Add(10)
            objOperations.Add("ATID")
            objOpValue.Add("AT00000001")
            objOpDirection.Add(1)
            objOpDataType.Add(SqlDbType.Char)
            objOutSize.Add(10)
            objOperations.Add("USERPROFILEDECISION")
            objOpValue.Add("1")
            objOpDirection.Add(1)
            objOpDataType.Add(SqlDbType.Char)
            objOutSize.Add(10)
            objOperations.Add("PROFILEID")
            objOpValue.Add(dtAutoName.Rows(0)("ASSIGNEDPROFILE").ToString)
            objOpDirection.Add(1)
            objOpDataType.Add(SqlDbType.Char)
            objOutSize.Add(6)
            objOperations.Add("PROPERTYIDS")
            objOpValue.Add(DBNull.Value)
            objOpDirection.Add(1)
            objOpDataType.Add(SqlDbType.VarChar)
            objOutSize.Add(1000)

            objOperations.Add("PROPERTYVALS")
            objOpValue.Add(DBNull.Value)
            objOpDirection.Add(1)
            objOpDataType.Add(SqlDbType.NVarChar)
            objOutSize.Add(1000)
            If insertByProp = True Then

                objOperations.Add("CREATEDDATE")
                objOpValue.Add(DBNull.Value)
                objOpDirection.Add(1)
                objOpDataType.Add(SqlDbType.DateTime)
                objOutSize.Add(8)

                objOperations.Add("MODIFIEDDATE")
                objOpValue.Add(DBNull.Value)
                objOpDirection.Add(1)
                objOpDataType.Add(SqlDbType.DateTime)
                objOutSize.Add(8)

                objOperations.Add("ACCESSEDDATE")
                objOpValue.Add(DBNull.Value)
                objOpDirection.Add(1)
                objOpDataType.Add(SqlDbType.DateTime)
                objOutSize.Add(8)

            End If
            objOperations.Add("FILEID")
            objOpValue.Add(DBNull.Value)
            objOpDirection.Add(3)
            objOpDataType.Add(SqlDbType.Char)
            objOutSize.Add(10)

            Dim ms2 As System.IO.MemoryStream
            ms2 = New System.IO.MemoryStream()
            ' The original is stored as OpenXml bytes whatever extension FILENAME carries.
            docServer.SaveDocument(ms2, DevExpress.XtraRichEdit.DocumentFormat.OpenXml)

            ' The OpenXml bytes of the merged document are stored as DOCUMENT.
            Dim arrContent() As Byte = ms2.ToArray()
            objOperations.Add("DOCUMENT")
            objOpValue.Add(arrContent)
            objOpDirection.Add(1)
            objOpDataType.Add(SqlDbType.VarBinary)
            ' nascSize is the byte count of the saved document, used as the DOCUMENT size.
            Dim nascSize As Long = If(arrContent Is Nothing, 0, arrContent.Length)
            objOutSize.Add(nascSize)

            objOperations.Add("DOCUMENTTYPE")
            objOpValue.Add("0")
            objOpDirection.Add(1)
            objOpDataType.Add(SqlDbType.Char)
            objOutSize.Add(1)
            objOperations.Add("BASEDATE")
            objOpValue.Add(DBNull.Value)
            objOpDirection.Add(1)
            objOpDataType.Add(SqlDbType.DateTime)
            objOutSize.Add(8)
            objOperations.Add("DISPOSITIONDATE")
            objOpValue.Add(DBNull.Value)
            objOpDirection.Add(1)
            objOpDataType.Add(SqlDbType.DateTime)
            objOutSize.Add(8)
            objOperations.Add("SERIESID")
            objOpValue.Add(DBNull.Value)
            objOpDirection.Add(1)
            objOpDataType.Add(SqlDbType.Char)
            objOutSize.Add(10)
            objOperations.Add("CUSTFIELDIDS")
            objOpValue.Add(DBNull.Value)
            objOpDirection.Add(1)
            objOpDataType.Add(SqlDbType.VarChar)
            objOutSize.Add(0)
            objOperations.Add("CUSTFIElDVALUES")
            objOpValue.Add(DBNull.Value)
            objOpDirection.Add(1)
            objOpDataType.Add(SqlDbType.NVarChar)
            objOutSize.Add(0)
            objOperations.Add("HOLDTYPE")
            objOpValue.Add(DBNull.Value)
            objOpDirection.Add(1)
            objOpDataType.Add(SqlDbType.VarChar)
            objOutSize.Add(0)
            objOperations.Add("HOLDREASON")
            objOpValue.Add(DBNull.Value)
            objOpDirection.Add(1)
            objOpDataType.Add(SqlDbType.NVarChar)
            objOutSize.Add(0)

            objOperations.Add("VOLUME")
            objOpValue.Add(DBNull.Value)
            objOpDirection.Add(1)
            objOpDataType.Add(SqlDbType.Float)
            objOutSize.Add(0)
            objOperations.Add("FLAGID")
            objOpValue.Add(DBNull.Value)
            objOpDirection.Add(1)
            objOpDataType.Add(SqlDbType.Int)
            objOutSize.Add(0)
            objOperations.Add("WFID")
            objOpValue.Add(DBNull.Value)
            objOpDirection.Add(1)
            objOpDataType.Add(SqlDbType.Char)
            objOutSize.Add(10)

            ' Second NEWFILE call, which stores the original document.
            objDB.storeProcedureNonQuery("NEWFILE", objOperations, objOpValue, objOpDirection, objOutParams, objOpDataType, objOutSize)

            ' The id is read back the same way as in the PDF insert; the lists are then cleared.
            Dim newFileId As String = objOutParams(0).ToString
            objOperations.Clear()
            objOpValue.Clear()
            objOpDirection.Clear()
            objOutParams.Clear()
            objOpDataType.Clear()
            objOutSize.Clear()


' Both the PDF-only path and the path that stores the original reach this label.
NewExec:

            ' Success is reported only after every requested insert has run without an exception.
            b = True
        Catch ex As Exception
            ' Unlike the other handlers, this one always shows the error, whatever show_error
            ' holds.
            MsgBox(ex.ToString)
            WriteLogServer(ex.ToString)
            b = False
        End Try
        Return b
    End Function


    ''' <summary>
    ''' Expands &lt;TOKEN/&gt; placeholders in a file or folder name with the current date and time,
    ''' keeping the text around them. Each part reads the clock separately, so parts taken across a
    ''' second boundary can come from different moments. A Nothing path throws at Length.
    ''' </summary>
    Public Function GetDynamicFileFolderName(ByVal path As String) As String
        Dim retPath As String
        Dim pathh As String
        pathh = path
        Dim closeCount As Integer = path.Length
        Dim tokens() As String
        ' Uses the same '<' split as the merge. An empty path yields one empty token and returns
        ' "".
        tokens = pathh.Split("<"c)

        For cNode As Integer = 0 To tokens.Count - 1
            ' Loop over results.
            If cNode = 0 Then
                ' The text before the first '<' starts the result.
                retPath = tokens(cNode).ToString

            ElseIf tokens(cNode).ToString = "" Then
            Else

                ' textPart is the text after the token's last '>'. A token with no '>' makes the
                ' keyword line below throw, and this function does not catch it.
                Dim textPart As String = tokens(cNode).Split(">").Last.ToString
                ' The character before '>' is dropped the same way as in the merge, so write
                ' tokens as <YYYY/>.
                Dim keyword As String = tokens(cNode).ToString.Substring(0, tokens(cNode).ToString.LastIndexOf(">") - 1)

                Select Case keyword
                    Case "DD"
                        retPath = retPath + DateTime.Now.Day.ToString
                    Case "DDD"
                        ' The weekday name cut to its first three letters, for example Monday
                        ' gives "Mon".
                        retPath = retPath + Today.DayOfWeek.ToString.Substring(0, 3)
                    Case "MM"
                        retPath = retPath + DateTime.Now.Month.ToString
                    Case "MMM"
                        ' MonthName uses the current culture, so the three letters follow the
                        ' culture's month name.
                        retPath = retPath + MonthName(DateTime.Now.Month).ToString.Substring(0, 3)
                    Case "YY"
                        ' The last two digits of the four-digit year.
                        retPath = retPath + DateTime.Now.Year.ToString.Substring(2, 2)
                    Case "YYYY"
                        retPath = retPath + DateTime.Now.Year.ToString
                    Case "HHmmss"
                        ' The parts are not zero-padded, so 09:05:07 gives "957". The same holds
                        ' for the date patterns: day 3 of month 4 gives "34" before the year.
                        retPath = retPath + DateTime.Now.Hour.ToString + DateTime.Now.Minute.ToString + DateTime.Now.Second.ToString
                    Case "hhmmsstt"
                        ' Hours 12 to 23 have 12 subtracted, so 15:04:09 gives "349PM", and
                        ' midnight gives 0, not 12.
                        retPath = retPath & IIf(DateTime.Now.Hour > 11, DateTime.Now.Hour - 12, DateTime.Now.Hour) & DateTime.Now.Minute.ToString & DateTime.Now.Second.ToString & IIf(DateTime.Now.Hour > 11, "PM", "AM")
                    Case "HH"
                        retPath = retPath + DateTime.Now.Hour.ToString
                    Case "hh"
                        ' The 12-hour value alone, with no AM or PM suffix.
                        retPath = retPath & (IIf(DateTime.Now.Hour > 11, DateTime.Now.Hour - 12, DateTime.Now.Hour))
                    Case "mi"
                        retPath = retPath + DateTime.Now.Minute.ToString
                    Case "ss"
                        retPath = retPath + DateTime.Now.Second.ToString
                    Case "tt"
                        retPath = retPath & (IIf(DateTime.Now.Hour > 11, "PM", "AM"))
                    Case "DDMMYYYY"
                        ' No part is zero-padded, so day 1 of month 12 and day 11 of month 2 both
                        ' give "112" before the year.
                        retPath = retPath + DateTime.Now.Day.ToString + DateTime.Now.Month.ToString + DateTime.Now.Year.ToString
                    Case "MMDDYYYY"
                        retPath = retPath + DateTime.Now.Month.ToString + DateTime.Now.Day.ToString + DateTime.Now.Year.ToString
                    Case "YYYYMMDD"
                        retPath = retPath + DateTime.Now.Year.ToString + DateTime.Now.Month.ToString + DateTime.Now.Day.ToString
                    ' Attachment Name, like any unknown keyword, adds nothing, but unlike the
                    ' merge loop the text after '>' is still kept.
                    Case "Attachment Name"
                End Select
                ' textPart is appended after every token, whether or not its keyword was
                ' recognized.
                retPath = retPath & textPart
                ' This is checked after each token. A path longer than 256 characters is cut to
                ' its first 200.
                If retPath.Length > 256 Then retPath = retPath.Substring(0, 200)
            End If

        Next
        ' retPath holds the expanded name, at most 256 characters long after the cut.
        Return retPath
    End Function


    ''' <summary>
    ''' Expands the FILENAME s, takes its folder part and calls CREATEFOLDERPATH with d as FOLDERID.
    ''' The returned id replaces destinationFolderId. An exception, including one from the name
    ''' expansion, leaves destinationFolderId unchanged.
    ''' </summary>
    Private Sub createDynamicFolder(s As String, d As String)

        Try
            ' The date placeholders are expanded before the folder part is cut off, so they can
            ' create date-based folders.
            s = GetDynamicFileFolderName(s)
            Dim objOperations As New ArrayList
            Dim objOpValue As New ArrayList
            Dim objOpDataType As New ArrayList
            Dim objOutParams As New ArrayList
            Dim objOpDirection As New ArrayList
            Dim objOutSize As New ArrayList

            objOperations.Add("FOLDERPATH")
            ' The folder path runs up to and including the last backslash. For example,
            ' "A\B\f.docx" gives "A\B\", and a name with no backslash gives "".
            objOpValue.Add(s.Substring(0, s.LastIndexOf("\") + 1))
            objOpDirection.Add(1)
            objOpDataType.Add(SqlDbType.VarChar)
            objOutSize.Add(255)
            objOperations.Add("FOLDERID")
            ' d is the folder id chosen in InsertFile.
            objOpValue.Add(d)
            objOpDirection.Add(1)
            objOpDataType.Add(SqlDbType.Char)
            objOutSize.Add(10)
            objOperations.Add("UID")
            ' The same fixed UID as the file inserts.
            objOpValue.Add("UR0001")
            objOpDirection.Add(1)
            objOpDataType.Add(SqlDbType.Char)
            objOutSize.Add(6)
            objOperations.Add("FOLDERIDPATH")
            objOpValue.Add(DBNull.Value)
            ' FOLDERIDPATH is the only non-input parameter, so it is the value read back below as
            ' the folder id.
            objOpDirection.Add(2)
            objOpDataType.Add(SqlDbType.Char)
            objOutSize.Add(10)
            objOperations.Add("PROPROPERTYIDS")
            objOpValue.Add(DBNull.Value)
            objOpDirection.Add(1)
            objOpDataType.Add(SqlDbType.VarChar)
            objOutSize.Add(10)
            objOperations.Add("PROPROPERTYVALS")
            objOpValue.Add(DBNull.Value)
            objOpDirection.Add(1)
            objOpDataType.Add(SqlDbType.NVarChar)
            objOutSize.Add(10)
            objOperations.Add("PROFID")
            objOpValue.Add(DBNull.Value)
            objOpDirection.Add(1)
            objOpDataType.Add(SqlDbType.VarChar)
            objOutSize.Add(6)

            ' A single call, whose output values go into objOutParams.
            objDB.storeProcedureNonQuery("CREATEFOLDERPATH", objOperations, objOpValue, objOpDirection, objOutParams, objOpDataType, objOutSize)
            ' The first output value is the folder id that NEWFILE later uses as FID.
            destinationFolderId = objOutParams(0).ToString

        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Returns True when the path exists as either a directory or a file, and False when neither
    ''' exists or on any exception.
    ''' </summary>
    Public Function IsFileFolderPhysicallyExist(ByVal strPath As String) As Boolean
        Try
            ' check ha path hai ya nahi hai
            If strPath.ToString() Is Nothing Then
                Return True
            ElseIf (IO.Directory.Exists(strPath) OrElse IO.File.Exists(strPath)) Then
                Return True
            End If
            Return False
        Catch ex As Exception
            ' whatever exceptions occur, just return false
            WriteLog(ex.ToString)
            If show_error = True Then
                MsgBox(ex.ToString)
            End If
            Return False
        End Try
    End Function
    '@(*)--: For Checking File/Folder Exist in DB
    Public Function IsFileFolderExist(ByVal strFileID As String) As Boolean
        ' The file or folder id is passed to DBO.ISFILEFOLDEREXIST inside the SQL text, with
        ' quotes doubled.
        Try
            ' Only the scalar "T" counts as existing. Errors are logged and rethrown to the
            ' caller.
            If objDB.cmdExecuteScalar("SELECT DBO.ISFILEFOLDEREXIST('" & Replace(strFileID, "'", "''") & "')", False) = "T" Then
                Return True
            End If

            Return False
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error = True Then
                MsgBox(ex.ToString)
            End If
            ' Throw ex rethrows with the stack trace starting here.
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Reads a whole file into a byte array with a single Read call and returns the array.
    ''' </summary>
    Function GetBytesFromFile(ByVal fullFilePath As String) As Byte()

        ' Opened outside the Try, so a failed open throws before the Finally and leaves nothing to
        ' close.
        Dim fs As FileStream = File.OpenRead(fullFilePath)
        Try


            ' The VB array bound is Length - 1, so a 10-byte file gets a 10-element array. Files
            ' over Integer range overflow in CInt.
            Dim bytes(CInt(Convert.ToUInt64(fs.Length) - 1)) As Byte
            ' Asks for the full length in one Read. An empty file gives Dim bytes(-1), an empty
            ' array, and the Read asks for zero bytes.
            fs.Read(bytes, 0, CInt(Convert.ToUInt64(fs.Length)))
            fs.Close()
            Return bytes
        Finally
            ' Close runs on the error path too. Calling it again after the earlier Close does
            ' nothing further.
            fs.Close()
        End Try


    End Function

End Class
