' Sets up the add/modify profile form when it loads. It builds the in-memory table of assigned
' properties and the table of external rules, and configures the assigned-property grid. In modify
' mode it fills these from the database. PropertyTable always runs first: it creates and binds
' dtProp and calls AssigPropGrid_Setup. Then either the full PROPERTIES list is loaded with an
' empty mapping table (intSaveMode 0), or ProfPropData_Display loads the profile. For a profile it
' removes assigned properties from the available grid, marks external rules and loads dtprofMap.
' In mode 1, Load then records the starting property IDs and MAPIDs in arrOld and arrOldMapid.
Imports DevExpress.Utils
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid
Imports GalbeRio

Partial Public Class frmAddProfile
    Inherits DevExpress.XtraEditors.XtraForm

    ''' <summary>
    ''' Check editor for the REQUIRED FIELD column; AssigPropGrid_Setup replaces it with a new
    ''' instance on every call.
    ''' </summary>
    Private WithEvents chkreqfield As DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit

    ''' <summary>
    ''' Check editor for the INHERITED column, drawn with the images in ImageCollection1; it is
    ''' created once in Load.
    ''' </summary>
    Private WithEvents chkInherited As DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit

    ''' <summary>
    ''' Picture editor for EDITFIELD, which holds ImageService.Images(1) when a property has an
    ''' external rule with INDEXRELATION False, else Images(0).
    ''' </summary>
    Private WithEvents lkpEditRule As DevExpress.XtraEditors.Repository.RepositoryItemPictureEdit

    ''' <summary>
    ''' Order matters here: the inherited editor must exist before PropertyTable, and the grids must
    ''' be filled before EnableDisableBtn and the snapshot of the original IDs.
    ''' </summary>
    Private Sub frmAddProfile_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            LoadApplicationIcon(Me)
            txtProfile.Properties.MaxLength = 250 'Without removing whitespaces
            txtDescr.Properties.MaxLength = 450
            ' Created before PropertyTable runs, because PropertyTable calls AssigPropGrid_Setup,
            ' which assigns this editor to the INHERITED column; created later, the column would
            ' get Nothing.
            chkInherited = New DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit()
            chkInherited.CheckStyle = DevExpress.XtraEditors.Controls.CheckStyles.UserDefined
            chkInherited.Images = ImageCollection1
            chkInherited.ImageIndexChecked = 0
            ' With culture en-US the rule dropdown is 95 wide and the mapping button sits at x
            ' 114; any other value gives 115 wide and x 126. The button always keeps the
            ' dropdown's Y.
            If (Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server").GetValue("LNCULTURE").ToString = "en-US") Then
                drpNewRule.Size = New Size(95, 21)
                btnprofmap.Location = New Point(114, drpNewRule.Location.Y)
            Else
                drpNewRule.Size = New Size(115, 21)
                btnprofmap.Location = New Point(126, drpNewRule.Location.Y)
            End If
            ' Gives dt_exttable an empty schema for a new profile; in modify mode
            ' ProfPropData_Display replaces the whole table with the EXT_PROFILE_DETAIL query
            ' result.
            dt_exttable.Columns.Add("ID")
            dt_exttable.Columns.Add("LOOKUP")
            dt_exttable.Columns.Add("PROPERTYIDS")
            dt_exttable.Columns.Add("QUERY")
            dt_exttable.Columns.Add("DEPENDENTON")
            dt_exttable.Columns.Add("PROFILEID")
            dt_exttable.Columns.Add("INDEXTYPE")
            dt_exttable.Columns.Add("DSNNAME")
            dt_exttable.Columns.Add("COLUMN_LIST")
            dt_exttable.Columns.Add("INDEXRELATION")
            txtProfile.Focus()

            ' Runs in both modes, so the assigned grid always has its named columns before either
            ' branch touches it.
            PropertyTable()
            ' Mode 0 starts a new profile with every property available and nothing assigned; any
            ' other value goes through ProfPropData_Display.
            If intSaveMode = 0 Then
                '-- To fill the available properties grid set up the datasource and table
                '-- mapping of the grid
                dsProperty = New DataSet
                dsProperty = objDB.cmdDataset("SELECT PROPERTYID,PROPERTYNAME,PROPERTYDESC,DATATYPE,INHERITED,PROPERTYFLAG FROM PROPERTIES")
                gdAvailProp.DataSource = dsProperty.Tables(0)
                gvAvailProp.RefreshData()

                AvailPropGrid_Setup()
                AssigPropGrid_Setup()
                ' Only a new profile gets these hand-built columns; in modify mode dtprofMap is
                ' the PROFILEPROPMAPPING query result instead.
                Create_table_profilepropmap()
            Else    ' To modify an existing profile
                ProfPropData_Display()
            End If

            EnableDisableBtn()

            ' Fresh lists on every load; outside mode 1 the old-state lists stay empty.
            arrOld = New ArrayList
            arrNew = New ArrayList
            arrAdd = New ArrayList
            arrRmv = New ArrayList
            arrOldMapid = New ArrayList
            arrNewMapid = New ArrayList
            arrRmvMapid = New ArrayList
            ' Only intSaveMode 1 records the starting state: each assigned PROPERTYID in grid row
            ' order, and each MAPID loaded into dtprofMap by ProfPropData_Display.
            If intSaveMode = 1 Then
                Dim intj As Integer
                For intj = 0 To gvAssgProp.RowCount - 1
                    arrOld.Add(gvAssgProp.GetRowCellValue(intj, gvAssgProp.Columns("PROPERTYID")))
                Next
                Dim rowmap As DataRow
                For Each rowmap In dtprofMap.Rows
                    arrOldMapid.Add(rowmap.Item("MAPID"))
                Next

            End If

            ' The rule dropdown is shown only when showExternalProperty is True.
            drpNewRule.Visible = showExternalProperty
        Catch ex As Exception
            ' Every error is logged; it is shown to the user only when show_error is True.
            WriteLogServer(ex.ToString)
            If show_error = True Then
                MessageBox.Show(ex.ToString)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Gives dtprofMap the same six columns that ProfPropData_Display selects from
    ''' PROFILEPROPMAPPING: LOCKED is Boolean and the rest are String. Adding a column name that
    ''' already exists throws, and the Catch below handles it.
    ''' </summary>
    Private Sub Create_table_profilepropmap()
        Try
            Dim colMapID As New DataColumn("MAPID", Type.GetType("System.String"))
            dtprofMap.Columns.Add(colMapID)
            Dim colprofileid As New DataColumn("PROFILEID", Type.GetType("System.String"))
            dtprofMap.Columns.Add(colprofileid)
            Dim colmappedto As New DataColumn("MAPPEDTO", Type.GetType("System.String"))
            dtprofMap.Columns.Add(colmappedto)
            Dim colformat As New DataColumn("FORMAT", Type.GetType("System.String"))
            dtprofMap.Columns.Add(colformat)
            Dim collocked As New DataColumn("LOCKED", Type.GetType("System.Boolean"))
            dtprofMap.Columns.Add(collocked)
            Dim formatname As New DataColumn("FORMATNAME", Type.GetType("System.String"))
            dtprofMap.Columns.Add(formatname)

        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error = True Then
                MessageBox.Show(ex.ToString)
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Builds a new dtProp on every call, binds it to the assigned grid and applies the column
    ''' setup. AssigPropGrid_Setup looks up several of these column names, spaces included, so they
    ''' must stay in step with it.
    ''' </summary>
    Private Sub PropertyTable()
        Dim profmapName As DataRow
        Try
            ' A new table each call, so any rows assigned earlier are dropped.
            dtProp = New DataTable("PROPERTIES")
            dcolProp = New DataColumn()

            dcolProp.DataType = System.Type.GetType("System.String")
            dcolProp.Caption = "PropertyID"
            dcolProp.ColumnName = "PROPERTYID"
            dtProp.Columns.Add(dcolProp)

            dcolProp = New DataColumn()
            dcolProp.DataType = System.Type.GetType("System.String")
            dcolProp.Caption = My.Resources.Resources.Cap_Property
            dcolProp.ColumnName = "PROPERTY NAME"
            dtProp.Columns.Add(dcolProp)

            dcolProp = New DataColumn()
            dcolProp.DataType = System.Type.GetType("System.String")
            dcolProp.Caption = My.Resources.Resources.Cap_Desc
            dcolProp.ColumnName = "DESCRIPTION"
            dtProp.Columns.Add(dcolProp)

            dcolProp = New DataColumn()
            dcolProp.DataType = System.Type.GetType("System.String")
            dcolProp.Caption = My.Resources.Resources.Cap_Type
            dcolProp.ColumnName = "DATA TYPE"
            dtProp.Columns.Add(dcolProp)

            dcolProp = New DataColumn()
            ' Boolean column shown with chkreqfield, which draws a null value as unchecked.
            dcolProp.DataType = System.Type.GetType("System.Boolean")
            dcolProp.Caption = My.Resources.Resources.Cap_Field_Required
            dcolProp.ColumnName = "REQUIRED FIELD"
            dtProp.Columns.Add(dcolProp)

            dcolProp = New DataColumn()
            dcolProp.DataType = System.Type.GetType("System.String")
            dcolProp.Caption = ""
            dcolProp.ColumnName = "DEPENDSON"
            dtProp.Columns.Add(dcolProp)


            dcolProp = New DataColumn()
            dcolProp.DataType = System.Type.GetType("System.String")
            dcolProp.Caption = My.Resources.Resources.frmAddProfile_Default_Value
            dcolProp.ColumnName = "DEFAULT VALUE"
            dtProp.Columns.Add(dcolProp)

            dcolProp = New DataColumn()
            ' Object type so that the column can hold the rule image taken from ImageService.
            dcolProp.DataType = System.Type.GetType("System.Object")
            dcolProp.Caption = ""
            dcolProp.ColumnName = "EDITFIELD"
            dtProp.Columns.Add(dcolProp)

            ' Holds the ID of the matching EXT_PROFILE_DETAIL row, or an empty string when no rule
            ' covers the property.
            dcolProp = New DataColumn()
            dcolProp.DataType = System.Type.GetType("System.String")
            dcolProp.Caption = ""
            dcolProp.ColumnName = "EXTERNALID"
            dtProp.Columns.Add(dcolProp)

            For Each profmapName In dtProp.Rows
                If profmapName("DATA TYPE").ToString.ToUpper(Cl_En) = "DATE" Then
                    If Not (profmapName("DEFAULT VALUE").ToString Is Nothing Or profmapName("DEFAULT VALUE").ToString = "") Then

                        profmapName("DEFAULT VALUE") = formatdate(profmapName("DEFAULT VALUE"))
                    End If
                End If
            Next

            ' These three columns come after EXTERNALID in the table's column order.
            dcolProp = New DataColumn()
            dcolProp.DataType = System.Type.GetType("System.Boolean")
            dcolProp.Caption = My.Resources.Resources.Field_inherited
            dcolProp.ColumnName = "INHERITED"
            dtProp.Columns.Add(dcolProp)
            dcolProp = New DataColumn()
            dcolProp.DataType = System.Type.GetType("System.Boolean")
            dcolProp.ColumnName = "ISLIVE"
            dtProp.Columns.Add(dcolProp)
            dcolProp = New DataColumn()
            dcolProp.DataType = System.Type.GetType("System.String")
            dcolProp.Caption = "PropertyFlag"
            dcolProp.ColumnName = "PROPERTYFLAG"
            dtProp.Columns.Add(dcolProp)
            ' AssigPropGrid_Setup looks grid columns up by name, so it runs after the binding.
            gdAssgProp.DataSource = dtProp
            AssigPropGrid_Setup()
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error = True Then
                MessageBox.Show(ex.ToString)
            End If
        End Try
    End Sub 'PropertyTable
    ''' <summary>
    ''' Called from PropertyTable, from Load in new mode and at the end of ProfPropData_Display.
    ''' Each call re-applies captions, widths and hidden columns. Each call also creates new
    ''' required-field and rule editors and adds them, together with lkpDependsOn, to the grid's
    ''' repository.
    ''' </summary>
    Private Sub AssigPropGrid_Setup()
        Try
            gvAssgProp.Columns("PROPERTY NAME").OptionsColumn.AllowEdit = False
            gvAssgProp.Columns("INHERITED").OptionsColumn.AllowEdit = False
            gvAssgProp.Columns("DATA TYPE").OptionsColumn.AllowEdit = False
            '--- To make the data grid tablestyle 
            gvAssgProp.Columns("PROPERTYID").VisibleIndex = -1
            gvAssgProp.Columns("DESCRIPTION").VisibleIndex = -1
            gvAssgProp.Columns("PROPERTY NAME").Caption = My.Resources.Resources.Cap_Index
            gvAssgProp.Columns("DATA TYPE").Caption = My.Resources.Resources.Cap_Type
            gvAssgProp.Columns("INHERITED").Caption = My.Resources.Resources.Field_inherited
            gvAssgProp.Columns("INHERITED").ColumnEdit = Me.chkInherited
            ' DEPENDSON is placed at visible position 4; in new mode it is hidden again further
            ' down.
            gvAssgProp.Columns("DEPENDSON").Width = 40
            gvAssgProp.Columns("DEPENDSON").VisibleIndex = 4
            gvAssgProp.Columns("EDITFIELD").Caption = My.Resources.Resources.Ext_RuleColumns
            gvAssgProp.Columns("EXTERNALID").VisibleIndex = -1
            ' The rule image column appears only when blnExternalProperty is True.
            gvAssgProp.Columns("EDITFIELD").Visible = blnExternalProperty
            gvAssgProp.Columns("ISLIVE").VisibleIndex = -1
            gvAssgProp.Columns("PROPERTYFLAG").VisibleIndex = -1
            ' With the rule column the widths are 50, 25, 40, 40 and 20; without it they are 55,
            ' 30, 45 and 40. DEFAULT VALUE and DEPENDSON get 40 each in both cases.
            If blnExternalProperty = True Then
                gvAssgProp.Columns("PROPERTY NAME").Width = 50
                gvAssgProp.Columns("DATA TYPE").Width = 25
                gvAssgProp.Columns("REQUIRED FIELD").Width = 40
                gvAssgProp.Columns("INHERITED").Width = 40
                gvAssgProp.Columns("EDITFIELD").Width = 20

            Else
                gvAssgProp.Columns("PROPERTY NAME").Width = 55
                gvAssgProp.Columns("DATA TYPE").Width = 30
                gvAssgProp.Columns("REQUIRED FIELD").Width = 45
                gvAssgProp.Columns("INHERITED").Width = 40
            End If


            gvAssgProp.Columns("DEFAULT VALUE").Width = 40
            gvAssgProp.Columns("DEPENDSON").Width = 40

            gvAssgProp.Columns("REQUIRED FIELD").Caption = My.Resources.Resources.Cap_Field_Required
            gvAssgProp.Columns("REQUIRED FIELD").AppearanceHeader.TextOptions.HAlignment = HorzAlignment.Center
            gvAssgProp.Columns("REQUIRED FIELD").OptionsColumn.AllowSort = DefaultBoolean.False
            gvAssgProp.Columns("PROPERTY NAME").OptionsColumn.AllowMove = False
            gvAssgProp.Columns("DATA TYPE").OptionsColumn.AllowMove = False
            gvAssgProp.Columns("PROPERTY NAME").OptionsColumn.AllowSort = DefaultBoolean.False
            gvAssgProp.Columns("DATA TYPE").OptionsColumn.AllowSort = DefaultBoolean.False
            gvAssgProp.Columns("DEFAULT VALUE").OptionsColumn.AllowSort = DefaultBoolean.False
            gvAssgProp.Columns("DEPENDSON").Caption = "Depends On"
            If intSaveMode = 0 Then
                gvAssgProp.Columns("DEPENDSON").VisibleIndex = -1
            End If

            chkreqfield = New DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit()
            ' A DBNull in REQUIRED FIELD is drawn as unchecked instead of grayed.
            chkreqfield.NullStyle = DevExpress.XtraEditors.Controls.StyleIndeterminate.Unchecked
            chkreqfield.ValueGrayed = DBNull.Value
            gdAssgProp.RepositoryItems.Add(chkreqfield)
            gvAssgProp.Columns("REQUIRED FIELD").ColumnEdit = chkreqfield

            lkpEditRule = New DevExpress.XtraEditors.Repository.RepositoryItemPictureEdit()
            gdAssgProp.RepositoryItems.Add(lkpEditRule)
            gvAssgProp.Columns("EDITFIELD").ColumnEdit = lkpEditRule
            ' lkpDependsOn is registered with the grid but is not assigned as any column's editor
            ' here.
            gdAssgProp.RepositoryItems.Add(lkpDependsOn)
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error = True Then
                MessageBox.Show(ex.ToString)
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Modify mode: fills the name and description boxes and dtProp from the stored profile, then
    ''' removes the assigned properties from the available grid. It also marks each assigned
    ''' property that has an external rule and loads the profile's mappings into dtprofMap.
    ''' </summary>
    Private Sub ProfPropData_Display()
        Dim dsProfProp As New DataSet
        Dim strRProps() As String
        Dim i, j As Integer
        ' Doubling single quotes keeps the ID inside the string literals of the concatenated
        ' queries; the parameterised header query uses strProfID unchanged.
        Dim strSafeProfID As String = Replace(strProfID, "'", "''")
        Try
            ' Returns one row per assigned property, ordered by SEQUENCE, so the grid keeps the
            ' profile's order. The profile columns repeat on every row. A profile with no
            ' properties returns no rows, so its header is read from PROFILE after the loop.
            dsProfProp = objDB.cmdDataset("SELECT PROFILE.PROFILEID,PROFILE.PROFILENAME,PROFILE.PROFILEDESC,PROFILE.ISLIVE, PROFILEPROPERTIES.PROFILEID,PROFILEPROPERTIES.PROPERTYID,PROFILEPROPERTIES.REQUIREDFIELD,PROFILEPROPERTIES.DEFAULTVALUE,PROPERTIES.PROPERTYID,PROPERTIES.PROPERTYNAME,PROPERTIES.PROPERTYDESC,PROPERTIES.DATATYPE,PROPERTIES.INHERITED,PROPERTIES.PROPERTYFLAG FROM PROFILE,PROPERTIES,PROFILEPROPERTIES WHERE (PROFILE.PROFILEID='" & strSafeProfID & "') AND (PROFILEPROPERTIES.PROFILEID='" & strSafeProfID & "') AND (PROFILEPROPERTIES.PROPERTYID=PROPERTIES.PROPERTYID)" & "ORDER BY PROFILEPROPERTIES.SEQUENCE")
            Dim drowMain As DataRow
            ' Every row repeats the profile columns, so the text boxes and blnisliveprofile are
            ' simply rewritten with the same values.
            For Each drowMain In dsProfProp.Tables(0).Rows
                txtProfile.Text = CType(drowMain("PROFILENAME"), String)
                org_profname = drowMain.Item("PROFILENAME").ToString 'profile name before modifying
                ' A null description becomes an empty box.
                If Not drowMain("PROFILEDESC") Is DBNull.Value Then
                    txtDescr.Text = CType(drowMain("PROFILEDESC"), String)
                Else
                    txtDescr.Text = ""
                End If
                drowProp = dtProp.NewRow
                drowProp("PROPERTYID") = drowMain("PROPERTYID")
                drowProp("PROPERTY NAME") = drowMain("PROPERTYNAME")
                drowProp("DESCRIPTION") = drowMain("PROPERTYDESC")
                drowProp("DATA TYPE") = drowMain("DATATYPE")
                drowProp("INHERITED") = drowMain("INHERITED")
                drowProp("ISLIVE") = drowMain("ISLIVE")
                drowProp("REQUIRED FIELD") = drowMain("REQUIREDFIELD")
                blnisliveprofile = CType(drowMain("ISLIVE"), Boolean)
                ' A DATE default is parsed by formatdate and shown as a short date in the current
                ' culture. An empty date default leaves DEFAULT VALUE null. Other types are copied
                ' unchanged, including DBNull.
                If drowMain("DATATYPE").ToString.ToUpper(Cl_En) = "DATE" Then
                    If Not (drowMain("DEFAULTVALUE").ToString Is Nothing Or drowMain("DEFAULTVALUE").ToString = "") Then
                        drowProp("DEFAULT VALUE") = GalbeRio.ModMain.formatdate(CStr(drowMain("DEFAULTVALUE"))).Date.ToShortDateString()
                    End If
                Else
                    drowProp("DEFAULT VALUE") = drowMain("DEFAULTVALUE")
                End If

                ' Default image, which the rule pass below sets again for every row.
                drowProp("EDITFIELD") = ImageService.Images(0)
                drowProp("PROPERTYFLAG") = drowMain("PROPERTYFLAG")

                dtProp.Rows.Add(drowProp)
            Next

            If dsProfProp.Tables(0).Rows.Count = 0 Then
                Dim dtProfHdr As DataTable = ParamTable("SELECT PROFILENAME,PROFILEDESC,ISLIVE FROM PROFILE WHERE PROFILEID=@P0", strProfID)
                If dtProfHdr.Rows.Count > 0 Then
                    txtProfile.Text = dtProfHdr.Rows(0)("PROFILENAME").ToString
                    org_profname = txtProfile.Text 'profile name before modifying
                    txtDescr.Text = dtProfHdr.Rows(0)("PROFILEDESC").ToString
                    blnisliveprofile = CType(dtProfHdr.Rows(0)("ISLIVE"), Boolean)
                End If
            End If

            objDB.sqlcmd.Dispose()

            ' Marks the loaded rows as Unchanged, so only later edits show up as changed rows.
            dtProp.AcceptChanges()
            Me.gvAssgProp.UpdateCurrentRow()
            gvAssgProp.Invalidate()
            gdAssgProp.DataSource = dtProp

            dsProperty = New DataSet
            ' dsProperty is refilled into a table named PROPERTIES before AvailPropGrid_Setup; the
            ' removal loop below reads the rows of gvAvailProp.
            objDB.cmdDataset("SELECT PROPERTYID,PROPERTYNAME,PROPERTYDESC,DATATYPE,INHERITED,PROPERTYFLAG FROM PROPERTIES", dsProperty, "PROPERTIES")
            AvailPropGrid_Setup()

            ' With no assigned rows this gives an empty array, and nothing is removed from the
            ' available grid.
            ReDim strRProps(gvAssgProp.RowCount - 1)

            For intLoop = 0 To gvAssgProp.RowCount - 1
                strRProps(intLoop) = CType(gvAssgProp.GetRowCellValue(intLoop, gvAssgProp.Columns("PROPERTYID")), String)
            Next

            ' Walks backwards so that deleting a row only shifts rows already visited. For
            ' example, deleting row 5 of 8 moves rows 6 and 7 down, and the loop's next index is
            ' 4.
            For intLoop = gvAvailProp.RowCount - 1 To 0 Step -1
                For i = 0 To strRProps.Length - 1
                    If strRProps(i) = gvAvailProp.GetRowCellValue(intLoop, gvAvailProp.Columns("PROPERTYID")) Then
                        gvAvailProp.DeleteRow(intLoop)
                    End If
                Next
            Next intLoop

            dt_exttable = objDB.cmdDataTable("SELECT ID,PROFILEID,PROPERTYIDS,DEPENDENTON,QUERY,LOOKUP,INDEXTYPE=1,DSNNAME,COLUMN_LIST,INDEXRELATION FROM EXT_PROFILE_DETAIL WHERE PROFILEID= '" & strSafeProfID & "'")

            ' Each assigned row first loses any earlier rule marking, then takes the first
            ' matching rule.
            For j = 0 To dtProp.Rows.Count - 1
                dtProp.Rows(j)("EXTERNALID") = ""
                dtProp.Rows(j)("EDITFIELD") = ImageService.Images(0)
                For Int_i = 0 To dt_exttable.Rows.Count - 1
                    ' PROPERTYIDS can hold several IDs, comma-separated; a property matches when its
                    ' ID is one of them. INDEXRELATION is compared as the text "False" or
                    ' "True", so a null value matches neither case. The first matching rule wins.
                    If dt_exttable.Rows(Int_i)("PROPERTYIDS").ToString.Split(","c).Contains(dtProp.Rows(j)("PROPERTYID").ToString) And dt_exttable.Rows(Int_i)("INDEXRELATION").ToString = "False" Then
                        dtProp.Rows(j)("EXTERNALID") = dt_exttable.Rows(Int_i)("ID").ToString
                        dtProp.Rows(j)("EDITFIELD") = Me.ImageService.Images(1)
                        Exit For
                    ElseIf dt_exttable.Rows(Int_i)("PROPERTYIDS").ToString.Split(","c).Contains(dtProp.Rows(j)("PROPERTYID").ToString) And dt_exttable.Rows(Int_i)("INDEXRELATION").ToString = "True" Then
                        ' Example: a rule whose PROPERTYIDS is "3,7" with INDEXRELATION True,
                        ' against property 7. The property gets that rule's ID in EXTERNALID and
                        ' DEPENDENTON in DEPENDSON, and keeps image 0. Property 17 is not matched,
                        ' because Split compares whole items.
                        dtProp.Rows(j)("EXTERNALID") = dt_exttable.Rows(Int_i)("ID").ToString
                        dtProp.Rows(j)("DEPENDSON") = dt_exttable.Rows(Int_i)("DEPENDENTON").ToString
                        Exit For
                    End If
                Next
            Next
            ' Re-applied after dtProp's contents and the grid binding changed above.
            AssigPropGrid_Setup()
            gvAvailProp.RefreshData()
            gvAssgProp.RefreshData()

            ' Load reads MAPID from this table right after this method returns, so arrOldMapid
            ' reflects exactly these rows.
            dtprofMap = objDB.cmdDataTable("SELECT MAPID, PROFILEID, MAPPEDTO, FORMAT, LOCKED, FORMATNAME FROM PROFILEPROPMAPPING WHERE PROFILEID='" & strSafeProfID & "'")

        Catch ex As Exception
            ' Any failure above skips the remaining steps of this method, and Load carries on with
            ' whatever was filled.
            WriteLogServer(ex.ToString)
            If show_error = True Then
                MessageBox.Show(ex.ToString)
            End If
        End Try
    End Sub

End Class
