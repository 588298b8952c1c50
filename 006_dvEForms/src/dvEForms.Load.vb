' Prepares the dvEForms user control when it loads. It picks an icon by ControlUseAt and shows a
' wait dialog. It then fills the form fields, version and categories, sets up both attachment
' controls and binds the profile lookup. Next it builds an in-memory MASTER/CHILD dataset linked
' on ID and shows it as a master-detail grid. In edit mode it loads the existing details last.
' Exceptions in Load and in fillCategory are written with WriteLogServer and shown only when
' show_error is set.
Imports System.IO
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.LookAndFeel
Imports DevExpress.XtraEditors.Repository
Imports GalbeRio

Partial Public Class dvEForms
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Steps run in a fixed order. Both tables get their columns and join dsForm before the
    ''' relation is built, and fillDetailsInEditMode runs only after the grid and relation exist.
    ''' </summary>
    Private Sub dvEForms_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try

            ' The icon is read from a manifest resource found through Module1's namespace. If
            ' ControlUseAt is neither Client nor Server, newImage keeps whatever value it already
            ' had.
            If ControlUseAt = UseAt.Client Then
                newImage = New System.Drawing.Icon(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream(GetType(Module1), "AppIconClient.ico"))
            ElseIf ControlUseAt = UseAt.Server Then
                newImage = New System.Drawing.Icon(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream(GetType(Module1), "AppIcon.ico"))
            End If
            ''Load
            connWait = New DevExpress.Utils.WaitDialogForm("", My.Resources.App_PleaseWait, New System.Drawing.Size(170, 50))
            ' The dialog is shown before the database-driven fill steps and disposed in Finally,
            ' so it closes even when a step throws.
            connWait.Show()

            txtFname.Select()

            ' fillfields, versionDisplay(0) and fillCategory run while the wait dialog is on
            ' screen.
            fillfields()
            versionDisplay(0)
            fillCategory()

            'load attachment UI
            dvAttachTo.ConnectionString = ConnectionString
            dvAttachTo.UserID = UserID
            dvAttachTo.AllowDelete = True
            dvAttachTo.UserControlMode = dvAttachment.dvAttachment.BrowseMode.Users
            dvAttachTo.ShowLinkButton = True

            DvAttachment1.ConnectionString = ConnectionString
            DvAttachment1.UserID = UserID
            DvAttachment1.AllowDelete = True
            DvAttachment1.UserControlMode = dvAttachment.dvAttachment.BrowseMode.Users
            DvAttachment1.ShowLinkButton = True

            ''Fill profiles 

            lkpProfile.Properties.LockEvents()
            ' Events are locked while the data source is swapped, so the lookup raises no change
            ' events mid-binding.
            lkpProfile.Properties.DataSource = dtProfiles
            lkpProfile.Properties.UnLockEvents()

            ' A profile table with no columns leaves the lookup bound but with no columns or
            ' display and value members set.
            If dtProfiles.Columns.Count <> 0 Then
                lkpProfile.Properties.Columns.Add(New LookUpColumnInfo(dtProfiles.Columns("PROFILEID").ToString))
                lkpProfile.Properties.Columns.Add(New LookUpColumnInfo(dtProfiles.Columns("PROFILENAME").ToString))
                ' PROFILEID stays the ValueMember even though it is hidden in the popup. The
                ' editor shows PROFILENAME while its EditValue holds the id.
                lkpProfile.Properties.Columns("PROFILEID").Visible = False
                lkpProfile.Text = ""
                lkpProfile.Properties.DisplayMember = "PROFILENAME"
                lkpProfile.Properties.ValueMember = "PROFILEID"
                lkpProfile.Properties.ShowHeader = False
            End If


            ' The grid reads the table back through dsForm.Tables("MASTER"), so dtMaster must
            ' carry that TableName.
            dtMaster.Columns.Add("ID")
            dtMaster.Columns.Add("NAME")
            dtMaster.Columns.Add("DELETE")
            dsForm.Tables.Add(dtMaster)

            GridControl2.DataSource = dsForm.Tables("MASTER")
            GridView2.PopulateColumns(dsForm.Tables("MASTER"))
            ' The grid's actual main view is reassigned to GridView2, so the column settings below
            ' apply to the view the grid really displays.
            GridView2 = GridControl2.MainView

            GridView2.Columns("ID").Visible = False
            GridView2.Columns("NAME").Visible = True
            GridView2.Columns("DELETE").Visible = True

            ''size columns
            GridView2.Columns("NAME").Width = 455
            GridView2.Columns("DELETE").Width = 100

            dtChild.Columns.Add("ID")
            dtChild.Columns.Add("CHILDID")
            dtChild.Columns.Add("NAME")
            ' VALUE is typed Object so each child row can hold a value of a different kind.
            ' Columns added without a type default to String.
            dtChild.Columns.Add("VALUE", Type.GetType("System.Object"))
            dtChild.Columns.Add("FORMNAME")
            dtChild.Columns.Add("EDIT")
            dtChild.Columns.Add("MANDATORYFIELD", Type.GetType("System.Boolean"))
            dtChild.Columns.Add("TYPE")
            dtChild.Columns.Add("ITEMS")
            dtChild.Columns.Add("HINT")
            dtChild.Columns.Add("EXTENSIONS")
            dtChild.Columns.Add("APPENDTOPDF", Type.GetType("System.Boolean"))
            dtChild.Columns.Add("ISATTACHMENT", Type.GetType("System.Boolean"))
            dtChild.Columns.Add("ATTACHMENTOPP")
            dtChild.Columns.Add("ATTACHMENTSIZE")
            dtChild.Columns.Add("LINENUMBER")
            dtChild.Columns.Add("PROPERTYID")
            dtChild.Columns.Add("HIDE2")
            dtChild.Columns.Add("GROUPENUM", Type.GetType("System.Int32"))
            dtChild.Columns.Add("SIZE")

            dsForm.Tables.Add(dtChild)
            ' With constraints enforced, the relation's keys are checked on every change to the
            ' two tables.
            dsForm.EnforceConstraints = True
     
            GridLevelNode1.LevelTemplate = GridView3
            ' Passing True creates constraints. MASTER.ID must be unique, and each CHILD.ID must
            ' match an existing MASTER.ID or be null; otherwise adding the row throws.
            Dim rel = New DataRelation("EForms", dsForm.Tables("MASTER").Columns("ID"), dsForm.Tables("CHILD").Columns("ID"), True)
            dsForm.Relations.Add(rel)
            ' With Cascade, deleting a master row also deletes every child row that carries its
            ' ID.
            rel.ChildKeyConstraint.DeleteRule = Rule.Cascade
            ' The level node is linked by name to the first relation in dsForm. This matches rel
            ' only while no other relation comes before it.
            GridLevelNode1.RelationName = dsForm.Relations(0).RelationName
            GridControl2.LevelTree.Nodes.AddRange(New DevExpress.XtraGrid.GridLevelNode() {GridLevelNode1})

            ' Only NAME, VALUE and MANDATORYFIELD are set visible here. EDIT is neither shown nor
            ' hidden, so it keeps its state from PopulateColumns.
            GridView3.PopulateColumns(dsForm.Tables("CHILD"))
            GridView3.Columns("ID").Visible = False
            GridView3.Columns("CHILDID").Visible = False
            GridView3.Columns("NAME").Visible = True
            GridView3.Columns("VALUE").Visible = True
            GridView3.Columns("FORMNAME").Visible = False
            GridView3.Columns("TYPE").Visible = False
            GridView3.Columns("ITEMS").Visible = False
            GridView3.Columns("LINENUMBER").Visible = False
            GridView3.Columns("MANDATORYFIELD").Visible = True
            GridView3.Columns("HINT").Visible = False
            GridView3.Columns("EXTENSIONS").Visible = False
            GridView3.Columns("APPENDTOPDF").Visible = False
            GridView3.Columns("ISATTACHMENT").Visible = False
            GridView3.Columns("ATTACHMENTOPP").Visible = False
            GridView3.Columns("ATTACHMENTSIZE").Visible = False
            GridView3.Columns("PROPERTYID").Visible = False
            GridView3.Columns("HIDE2").Visible = False
            GridView3.Columns("GROUPENUM").Visible = False
            GridView3.Columns("SIZE").Visible = False

            GridView3.Columns("NAME").Width = 100
            GridView3.Columns("VALUE").Width = 250
            ' HIDE2 is given a width even though it stays hidden.
            GridView3.Columns("HIDE2").Width = 100
            GridView3.Columns("EDIT").Width = 50

            GridView3.Columns("NAME").Caption = My.Resources.GridView_Name
            GridView3.Columns("VALUE").Caption = My.Resources.GridView_Value
            GridView3.Columns("EDIT").Caption = " "

            GridView3.Columns("MANDATORYFIELD").Caption = " "
            GridView3.Columns("HIDE2").Caption = " "
            GridView3.Columns("MANDATORYFIELD").Width = 10

            ' NAME, MANDATORYFIELD and HIDE2 are read-only, leaving VALUE and EDIT as the columns
            ' a user works in.
            GridView3.Columns("HIDE2").OptionsColumn.AllowEdit = False
            GridView3.Columns("NAME").OptionsColumn.AllowEdit = False
            GridView3.Columns("MANDATORYFIELD").OptionsColumn.AllowEdit = False

            ' VALUE and EDIT are the only columns that can take focus, so keyboard navigation in a
            ' child row moves between the value cell and the edit cell.
            GridView3.Columns("ID").OptionsColumn.AllowFocus = False
            GridView3.Columns("CHILDID").OptionsColumn.AllowFocus = False
            GridView3.Columns("NAME").OptionsColumn.AllowFocus = False
            GridView3.Columns("VALUE").OptionsColumn.AllowFocus = True
            GridView3.Columns("FORMNAME").OptionsColumn.AllowFocus = False
            GridView3.Columns("TYPE").OptionsColumn.AllowFocus = False
            GridView3.Columns("ITEMS").OptionsColumn.AllowFocus = False
            GridView3.Columns("LINENUMBER").OptionsColumn.AllowFocus = False
            GridView3.Columns("MANDATORYFIELD").OptionsColumn.AllowFocus = False
            GridView3.Columns("HINT").OptionsColumn.AllowFocus = False
            GridView3.Columns("EXTENSIONS").OptionsColumn.AllowFocus = False
            GridView3.Columns("APPENDTOPDF").OptionsColumn.AllowFocus = False
            GridView3.Columns("ISATTACHMENT").OptionsColumn.AllowFocus = False
            GridView3.Columns("ATTACHMENTOPP").OptionsColumn.AllowFocus = False
            GridView3.Columns("ATTACHMENTSIZE").OptionsColumn.AllowFocus = False
            GridView3.Columns("PROPERTYID").OptionsColumn.AllowFocus = False
            GridView3.Columns("HIDE2").OptionsColumn.AllowFocus = False
            GridView3.Columns("GROUPENUM").OptionsColumn.AllowFocus = False
            GridView3.Columns("SIZE").OptionsColumn.AllowFocus = False
            GridView3.Columns("EDIT").OptionsColumn.AllowFocus = True

            ' The row separator and missing grid lines keep child rows visually apart without cell
            ' borders.
            GridView3.RowSeparatorHeight = 10
            GridView3.OptionsView.ShowVerticalLines = DevExpress.Utils.DefaultBoolean.False
            GridView3.OptionsView.ShowHorizontalLines = DevExpress.Utils.DefaultBoolean.False

            ' A new form offers no new-version option, starts with save-original unchecked and
            ' clears the footer to DBNull. Any other mode loads the saved form and sets i to the
            ' number of master rows that loading produced.
            If _Mode = FormOpenMode.NewMode Then
                chkCreateNewVersion.Visible = False
                chkSaveOriginal.Checked = False
                txtFooter.EditValue = DBNull.Value
            Else
                fillDetailsInEditMode()
                i = dtMaster.Rows.Count
            End If

            ' An empty ContextMenuStrip is assigned to the picture editor and the ribbon in place
            ' of their default menus.
            picCover.Properties.ContextMenuStrip = New ContextMenuStrip
            RibbonControl1.ContextMenuStrip = New ContextMenuStrip

        Catch ex As Exception
            ' The exception is logged before it is optionally shown, so it is recorded even when
            ' show_error is off.
            WriteLogServer(ex.ToString)
            If show_error Then MessageBox.Show(ex.ToString)
        Finally

            connWait.Dispose()
        End Try
    End Sub

    Private Sub fillCategory()
        ' Any failure here is logged; the category list keeps its previous state and the error is
        ' shown only when show_error is set.
        Try
            Dim dtCategory As New DataTable
            ' The query returns every category with no filter.
            dtCategory = objDB.cmdDataTable("SELECT CATEGORYID,CATEGORYNAME FROM EFORM_CATEGORY")

            lkpCategory.Properties.LockEvents()
            ' Setting DataSource to Nothing before the new table forces the lookup to rebind even
            ' if it was already bound.
            lkpCategory.Properties.DataSource = Nothing
            lkpCategory.Properties.DataSource = dtCategory
            lkpCategory.Properties.UnLockEvents()
            If dtCategory.Columns.Count <> 0 Then
                ' Existing columns are cleared first, so repeated calls do not add duplicate
                ' column entries.
                lkpCategory.Properties.Columns.Clear()
                lkpCategory.Properties.Columns.Add(New LookUpColumnInfo(dtCategory.Columns("CATEGORYID").ToString))
                lkpCategory.Properties.Columns.Add(New LookUpColumnInfo(dtCategory.Columns("CATEGORYNAME").ToString))
                ' CATEGORYID is hidden but stays the ValueMember, so EditValue holds the id and
                ' the text shows CATEGORYNAME.
                lkpCategory.Properties.Columns("CATEGORYID").Visible = False
                lkpCategory.Text = ""
                lkpCategory.Properties.DisplayMember = "CATEGORYNAME"
                lkpCategory.Properties.ValueMember = "CATEGORYID"
                lkpCategory.Properties.ShowHeader = False
                lkpCategory.Properties.PopupWidth = 50
            End If
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error Then MessageBox.Show(ex.ToString)
        End Try

    End Sub
End Class
