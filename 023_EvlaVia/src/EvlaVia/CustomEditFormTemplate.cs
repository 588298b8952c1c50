/*
 * Builds the inline edit form for one row of a grid of search conditions. The form is a single
 * table row holding an AND/OR combo, profile, property, criteria and value editors, plus update
 * and cancel buttons that are handled in client script. The profile, property and value lists are
 * read from the database, and each gets a leading "-99" entry that stands for any. Order matters:
 * the property editor stores the chosen property's data type in the shared datatype field, and the
 * criteria and value editors built after it read that field. Editors that query the database
 * report errors through Common.Error_Display and return null, and AddControl leaves those cells
 * empty.
 */
using System;
using System.Data;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.HtmlControls;
using DevExpress.Web;
namespace EvlaVia {
	public class CustomEditFormTemplate : ITemplate {
		DataTable dtProfile = new DataTable();
		DataTable dtProperties = new DataTable();
		DataTable dtPropertyValues = new DataTable();
		DataTable dtDataType = new DataTable();
		DataTable dtCond  = new DataTable();
		DataSet dstree = new System.Data.DataSet();
		DataTable dtCriteria  = new DataTable();
		DataTable dtCondition  = new DataTable();
		/// <summary>
		/// Shared by every database-backed builder: each one assigns a fresh instance, then closes
		/// and disposes it in its finally block.
		/// </summary>
		DBOperation.clsSQLDBOperation objDB;
		
		/// <summary>
		/// Assigned at the start of InstantiateIn, so Container and Grid can be used only after
		/// that point.
		/// </summary>
		GridViewEditFormTemplateContainer container;
		protected GridViewEditFormTemplateContainer Container { get { return container; } }
		protected ASPxGridView Grid { get { return Container.Grid; } }
		string currentDataType;
		string currentPropertyName; 
		/// <summary>
		/// These public fields are read while the editors are built, so they take effect only if
		/// assigned before InstantiateIn runs. datatype is also written here by
		/// CreatePropertyEditor.
		/// </summary>
		public string profileid;
		public string propertyid;
		public string datatype;
		public string criteria;
		public string propertyvalue_ug; 
		/// <summary>
		/// Adds exactly one row of twelve cells, left to right in call order: blank, condition,
		/// profile label and combo, property label and combo, criteria label and combo, value label
		/// and editor, update, cancel. The property editor must be built before the criteria and
		/// value editors, because it sets datatype, which both of them read.
		/// </summary>
		public void InstantiateIn(Control c) {
			container = (GridViewEditFormTemplateContainer)c;
			Table table = new Table();
            
			Container.Controls.Add(table);
			TableRow row = CreateRow(table);
			CreateCell(row).Text = ""; 
			CreateCell(row).Controls.Add(CreateConditionEditor());
			CreateCell(row).Text = Resources.Resource.Title_Profile;
			AddControl(CreateCell(row), CreateProfileEditor());
			CreateCell(row).Text = Resources.Resource.Search_GVProf_INDEXNAME_Cap;
			AddControl(CreateCell(row), CreatePropertyEditor());
			CreateCell(row).Text = Resources.Resource.Search_GVProf_CRITERIA_Cap;
			CreateCell(row).Controls.Add(CreateCriteriaEditor());
			CreateCell(row).Text = Resources.Resource.Search_GVProf_INDEXVAL_Cap;
			AddControl(CreateCell(row), CreatePropertyValueEditor());
			CreateCell(row).Controls.Add(CreateUpdateButton());
			CreateCell(row).Controls.Add(CreateCancelButton());
		}
		/// <summary>
		/// Doubles each apostrophe so that the value can sit inside a single-quoted SQL literal.
		/// For example, O'Neil becomes O''Neil. Null is returned as null.
		/// </summary>
		static string SqlQuote(string value) {
			return value == null ? null : value.Replace("'", "''");
		}
		/// <summary>
		/// Editors that failed return null; skipping them leaves the cell empty instead of throwing
		/// from Controls.Add.
		/// </summary>
		static void AddControl(TableCell cell, Control control) {
			if (control != null)
				cell.Controls.Add(control);
		}
		/// <summary>
		/// AutoPostBack is off, so a click runs only the named client function; any save has to be
		/// started from that script.
		/// </summary>
		ASPxButton CreateUpdateButton() {
			ASPxButton button = new ASPxButton();
			button.ID = "UpdateButton";
			button.ImageUrl = "images/Search/SAVE.png";
			button.ToolTip = "Update";
			button.AutoPostBack = false;
			button.ClientSideEvents.Click = "UpdateButton_Click";
			return button;
		}
		/// <summary>
		/// Same pattern as the update button: a client-only click handled by the function named in
		/// ClientSideEvents.Click.
		/// </summary>
		ASPxButton CreateCancelButton() {
			ASPxButton button = new ASPxButton();
			button.ID = "CancelButton";
			button.ImageUrl = "images/Misc/Delete.png";
			button.ToolTip = "Cancel";
			button.AutoPostBack = false;
			button.ClientSideEvents.Click = "CancelButton_Click";
			return button;
		}
		/// <summary>
		/// Offers AND and OR. The stored value is the English keyword and the shown text is the
		/// localized resource, so saved conditions do not depend on the UI language.
		/// </summary>
		ASPxComboBox CreateConditionEditor() {
			ASPxComboBox editor = new ASPxComboBox();
			editor.ID = "ConditionEditor";
			// Disabled only for the row at visible index 0; every other row may choose AND or OR.
			editor.Enabled = Grid.EditingRowVisibleIndex != 0;
			editor.Width = Unit.Pixel(50);
			DataRow row;
			// Columns are added only on the first call, and rows are cleared every time, so
			// repeated calls reuse the table without duplicating columns.
			if (dtCondition.Columns.Count == 0) {
				DataColumn column1 = new DataColumn("English", Type.GetType("System.String"));
				DataColumn column2 = new DataColumn("Reg_Lang", Type.GetType("System.String"));
				dtCondition.Columns.Add(column1);
				dtCondition.Columns.Add(column2);
			}
			dtCondition.Rows.Clear();
			editor.Columns.Clear();

			row = dtCondition.NewRow();
			row[0] = "AND";
            row[1] = Resources.Resource.Search_Cond_AND;
			dtCondition.Rows.Add(row);
			row = dtCondition.NewRow();
			row[0] = "OR";
			row[1] = Resources.Resource.Search_Cond_OR;
			dtCondition.Rows.Add(row);
			
			dtCondition.AcceptChanges();
			editor.DataSource = dtCondition;
			editor.DataBind();
			editor.Value = "AND";
			editor.TextField = "Reg_Lang";
			editor.ValueField = "English";
			return editor;
		}
		ASPxComboBox CreateCriteriaEditor() {
			// An empty datatype is replaced by the localized "any" text. That text matches none of
			// the named cases below, so it falls to the default list.
			if (datatype == "") {
                datatype = Resources.Resource.Search_Any;
			}
			ASPxComboBox editor = new ASPxComboBox();
			editor.ID = "CriteriaEditor";
			editor.Width = Unit.Pixel(80);
			DataColumn column1;
			DataColumn column2;
			// Same lazy column setup as dtCondition: English holds the operator that is stored,
			// and Reg_Lang holds the localized label.
			if (dtCriteria.Columns.Count == 0) {
				column1 = new DataColumn("English", Type.GetType("System.String"));
				column2 = new DataColumn("Reg_Lang", Type.GetType("System.String"));
				dtCriteria.Columns.Add(column1);
				dtCriteria.Columns.Add(column2);
			}
			DataRow row;
			switch (datatype) {
				// Text-like types get only IS and CONTAINS, and IS is preselected.
				case "TEXT":
				case "STATIC":
					dtCriteria.Rows.Clear();
					editor.Columns.Clear();

					row = dtCriteria.NewRow();
					row[0] = "IS";
					row[1] = Resources.Resource.Search_Crit_IS;
					dtCriteria.Rows.Add(row);
					row = dtCriteria.NewRow();
					row[0] = "CONTAINS";
					row[1] = Resources.Resource.Search_Crit_CONTAINS;
					dtCriteria.Rows.Add(row);
					dtCriteria.AcceptChanges();
					editor.DataSource = dtCriteria;
					editor.DataBind();
					editor.Value = "IS";
					editor.TextField = "Reg_Lang";
					editor.ValueField = "English";
					break;

				// User-group properties allow only IS, matching the single-choice group combo
				// built for their value.
				case "USERGROUP":
					dtCriteria.Rows.Clear();
					editor.Columns.Clear();

					row = dtCriteria.NewRow();
					row[0] = "IS";
					row[1] = Resources.Resource.Search_Crit_IS;
					dtCriteria.Rows.Add(row);
					dtCriteria.AcceptChanges();
					editor.DataSource = dtCriteria;
					editor.DataBind();
					editor.Value = "IS";
					editor.TextField = "Reg_Lang";
					editor.ValueField = "English";
					break;

				// Numbers and dates get =, < and >, plus IS. DATE also gets IN and WITHIN, which
				// CreatePropertyValueEditor pairs with an integer spin editor. So DATE yields six
				// rows and NUMERIC yields four.
				case "NUMERIC":
				case "DATE":
					dtCriteria.Rows.Clear();
					editor.Columns.Clear();
					DataRow row1 = dtCriteria.NewRow();
					row1[0] = "=";
                    row1[1] = Resources.Resource.Search_Crit_Eq;
					dtCriteria.Rows.Add(row1);
					DataRow row2 = dtCriteria.NewRow();
					row2[0] = "<";
					row2[1] = Resources.Resource.Search_Crit_LT;
					dtCriteria.Rows.Add(row2);
					DataRow row3 = dtCriteria.NewRow();
					row3[0] = ">";
					row3[1] = Resources.Resource.Search_Crit_GT;
					dtCriteria.Rows.Add(row3);
					DataRow row4 = dtCriteria.NewRow();
					row4[0] = "IS";
					row4[1] = Resources.Resource.Search_Crit_IS;
					dtCriteria.Rows.Add(row4);
					if (datatype == "DATE") {
						DataRow row5 = dtCriteria.NewRow();
						row5[0] = "IN";
						row5[1] = Resources.Resource.Search_IN;
						dtCriteria.Rows.Add(row5);
						DataRow row6 = dtCriteria.NewRow();
						row6[0] = "WITHIN";
						row6[1] = "Within";
						dtCriteria.Rows.Add(row6);
					}
					dtCriteria.AcceptChanges();
					editor.DataSource = dtCriteria;
					editor.DataBind();
					editor.TextField = "Reg_Lang";
					editor.ValueField = "English";
					editor.Value = "=";
					// Only this branch wires a client handler for criteria changes.
					editor.ClientSideEvents.SelectedIndexChanged = "CriteriaEditor_SelectedIndexChanged";
					break;
				// Any other type, including the "any" text, gets all five operators, with =
				// preselected.
				default:
					dtCriteria.Rows.Clear();
					DataRow drow1 = dtCriteria.NewRow();
					drow1[0] = "=";
                    drow1[1] = Resources.Resource.Search_Crit_Eq;
					dtCriteria.Rows.Add(drow1);
					DataRow drow2 = dtCriteria.NewRow();
					drow2[0] = "<";
					drow2[1] = Resources.Resource.Search_Crit_LT;
					dtCriteria.Rows.Add(drow2);
					DataRow drow3 = dtCriteria.NewRow();
					drow3[0] = ">";
					drow3[1] = Resources.Resource.Search_Crit_GT;
					dtCriteria.Rows.Add(drow3);
					DataRow drow4 = dtCriteria.NewRow();
					drow4[0] = "IS";
					drow4[1] = Resources.Resource.Search_Crit_IS;
					dtCriteria.Rows.Add(drow4);
					DataRow drow5 = dtCriteria.NewRow();
					drow5[0] = "CONTAINS";
					drow5[1] = Resources.Resource.Search_Crit_CONTAINS;
					dtCriteria.Rows.Add(drow5);
					dtCriteria.AcceptChanges();
					editor.DataSource = dtCriteria;
					editor.DataBind();
					editor.TextField = "Reg_Lang";
					editor.ValueField = "English";
					editor.Value = "=";
					break;
			}
			return editor;
		}
		ASPxComboBox CreatePropertyEditor() {
			try{
				ASPxComboBox editor = new ASPxComboBox();
				editor.ID = "PropertyEditor";
				editor.Width = Unit.Pixel(80);
				// Lists properties either from the whole PROPERTIES table or, when a profile is
				// chosen, only those joined to it through PROFILEPROPERTIES.
				objDB = new DBOperation.clsSQLDBOperation(Common.GetConnStr());
				objDB.OpenConnection();
				dtProperties.Rows.Clear();
				// A null profileid is treated the same as "-99", meaning all properties.
				if (profileid == "-99" || profileid == null) {
                    dtProperties = objDB.cmdDataTable("SELECT  PR.PROPERTYID, PR.PROPERTYNAME, PR.DATATYPE  FROM PROPERTIES PR ORDER BY PR.PROPERTYNAME");
                } else {
                    dtProperties = objDB.cmdDataTable("SELECT  PR.PROPERTYID, PR.PROPERTYNAME, PR.DATATYPE  FROM PROPERTIES PR, PROFILE PF, PROFILEPROPERTIES PP WHERE PF.PROFILEID ='" + SqlQuote(profileid) + "' AND PP.PROFILEID =PF.PROFILEID AND PR.PROPERTYID =PP.PROPERTYID ORDER BY PR.PROPERTYNAME");
				}
				editor.Items.Clear();
				// The synthetic "any" row is inserted at index 0 so that it heads the list. Its
				// DATATYPE is left unset.
				DataRow row = dtProperties.NewRow();
				row ["PROPERTYID"] = "-99";
				row ["PROPERTYNAME"] = Resources.Resource.Search_Any;
				dtProperties.Rows.InsertAt(row,0);

				editor.DataSource = dtProperties;
				editor.DataBind();
				editor.ValueField = "PROPERTYID";
				editor.TextField = "PROPERTYNAME";
				editor.ValueType = typeof(String);
				// Selects the item whose PROPERTYID equals propertyid, compared as a string
				// because ValueType is String.
				editor.Value = propertyid;
				// Looks up the chosen property's DATATYPE and uppercases it with
				// Common.getculture(), for example "date" becomes "DATE", so it matches the
				// upper-case cases in the later switches. If several rows match, the last one
				// wins. If none match, datatype keeps its earlier value.
				if (propertyid != "-99") {
					DataRow[] result = dtProperties.Select("PROPERTYID='" + SqlQuote(propertyid) + "'");
					for(int i=0;i<result.Length;i++) 
					{
						datatype = (string)result[i]["DATATYPE"];
						datatype = datatype.ToUpper(Common.getculture());
					}
				} else {
                    // "-99" means any property, so datatype becomes the localized "any" text.
                    datatype = Resources.Resource.Search_Any;
				}
				editor.EnableClientSideAPI = true;
				editor.ClientSideEvents.SelectedIndexChanged = "PropertyEditor_SelectedIndexChanged";
				return editor;
			}
			catch(Exception ex){
				Common.Error_Display(ex);
				return null;
			}
			finally{
				// objDB may be unassigned if the constructor failed, hence the null check before
				// closing.
				if (!ReferenceEquals(objDB,null)) {
					objDB.closeConnection();
					objDB.Dispose();
				}
			}
			
		}
		
		ASPxComboBox CreateProfileEditor() {
			try{
				ASPxComboBox editor = new ASPxComboBox();
				editor.ID = "ProfileEditor";
				// Only Text is set from profileid here; no Value is assigned.
				editor.Text = profileid;
				dtProfile.Rows.Clear();
				editor.Width = Unit.Pixel(80);
				objDB = new DBOperation.clsSQLDBOperation(Common.GetConnStr());
				objDB.OpenConnection();
				// Every profile is listed by name, with the "-99" any entry inserted at index 0
				// below.
				dtProfile = objDB.cmdDataTable("SELECT PROFILEID,PROFILENAME FROM PROFILE ORDER BY PROFILENAME");
				DataRow row = dtProfile.NewRow();
                row ["PROFILEID"] = "-99";
                row ["PROFILENAME"] = Resources.Resource.Search_Any;
				dtProfile.Rows.InsertAt(row,0);
				editor.DataSource = dtProfile;
				editor.DataBind();
				editor.TextField = "PROFILENAME";
				editor.ValueField = "PROFILEID";
				editor.ValueType = typeof(String);
				editor.ClientSideEvents.SelectedIndexChanged = "ProfileEditor_SelectedIndexChanged";
				return editor;
			}
			catch(Exception ex){
				Common.Error_Display(ex);
				return null;
			}
			finally{
				if (!ReferenceEquals(objDB,null)) {
					objDB.closeConnection();
					objDB.Dispose();
				}
			}
		}
		ASPxEdit CreatePropertyValueEditor() {
			ASPxEdit control;
			// Picks the value control from the uppercased datatype. TEXT, ANY, NUMERIC and STATIC
			// all use the value combo, and USERGROUP uses the group combo. DATE depends on
			// criteria: IN or WITHIN gives an integer spin editor, IS gives the relative-period
			// combo, and anything else gives a date picker. Any unlisted type gets a plain text
			// box.
			switch (datatype.ToUpper(Common.getculture())) {
				case "TEXT":
				case "ANY":
					control = CreatePropertyValueCombo();
					break;
				case "NUMERIC":
					control = CreatePropertyValueCombo();
					break;
				case "DATE":
					if(criteria=="IN" || criteria == "WITHIN")
					    control = CreatePropertyValueDateSpinEdit();
					else if(criteria=="IS")
						control = CreatePropertyValueDateCombo();						
					else 
						control = CreatePropertyValueDateEdit();
					break;
				case "STATIC":
					control = CreatePropertyValueCombo();
					break;

				case "USERGROUP":
					control = CreatePropertyValueCombo_UserGroup();
					break;

				default:
					control = new ASPxTextBox();
					break;
			}
			return control;
		}
		/// <summary>
		/// Relative date periods. English and Reg_Lang hold the same string in every row, so the
		/// stored value equals the shown text. Some entries are fixed English strings rather than
		/// resources. A blank entry comes last.
		/// </summary>
		ASPxComboBox CreatePropertyValueDateCombo() {
			try{
				ASPxComboBox editor = new ASPxComboBox();
				editor.ID = "PropertyValueDateCombo";
				DataTable datatable = new DataTable();
				DataColumn column1 = new DataColumn("English", Type.GetType("System.String"));
				DataColumn column2 = new DataColumn("Reg_Lang", Type.GetType("System.String"));
				datatable.Columns.Add(column1);
				datatable.Columns.Add(column2);
				DataRow row1 = datatable.NewRow();
                row1["English"] = Resources.Resource.Search_Today;
                row1["Reg_Lang"] = Resources.Resource.Search_Today;
				datatable.Rows.Add(row1);
				DataRow row2 = datatable.NewRow();
				row2["English"] = Resources.Resource.Search_Tomorrow;
				row2["Reg_Lang"] = Resources.Resource.Search_Tomorrow;
				datatable.Rows.Add(row2);
				DataRow row3 = datatable.NewRow();
				row3["English"] = Resources.Resource.Search_Yesterday;
				row3["Reg_Lang"] = Resources.Resource.Search_Yesterday;
				datatable.Rows.Add(row3);
				DataRow row4 = datatable.NewRow();
				row4["English"] = Resources.Resource.Search_Thisweek;
				row4["Reg_Lang"] = Resources.Resource.Search_Thisweek;
				datatable.Rows.Add(row4);
				DataRow row5 = datatable.NewRow();
				row5["English"] = Resources.Resource.Search_Lastweek;
				row5["Reg_Lang"] = Resources.Resource.Search_Lastweek;
				datatable.Rows.Add(row5);
				DataRow row6 = datatable.NewRow();
				row6["English"] = Resources.Resource.Search_Nextweek;
				row6["Reg_Lang"] = Resources.Resource.Search_Nextweek;
				datatable.Rows.Add(row6);
				DataRow row7 = datatable.NewRow();
				row7["English"] = Resources.Resource.Search_ThisMonth;
				row7["Reg_Lang"] = Resources.Resource.Search_ThisMonth;
				datatable.Rows.Add(row7);
				DataRow row8 = datatable.NewRow();
				row8["English"] = Resources.Resource.Search_LastMonth;
				row8["Reg_Lang"] = Resources.Resource.Search_LastMonth;
				datatable.Rows.Add(row8);
				DataRow row9 = datatable.NewRow();
				row9["English"] = Resources.Resource.Search_NextMonth;
				row9["Reg_Lang"] = Resources.Resource.Search_NextMonth;
				datatable.Rows.Add(row9);
				DataRow row10 = datatable.NewRow();
				row10["English"] = "Next 3 months";
				row10["Reg_Lang"] = "Next 3 months";
				datatable.Rows.Add(row10);
				DataRow row11 = datatable.NewRow();
				row11["English"] = "Last 3 months";
				row11["Reg_Lang"] = "Last 3 months";
				datatable.Rows.Add(row11);
				DataRow row12 = datatable.NewRow();
				row12["English"] = "Next 6 months";
				row12["Reg_Lang"] = "Next 6 months";
				datatable.Rows.Add(row12);
				DataRow row13 = datatable.NewRow();
				row13["English"] = "Last 6 months";
				row13["Reg_Lang"] = "Last 6 months";
				datatable.Rows.Add(row13);
				DataRow row14 = datatable.NewRow();
				row14["English"] = Resources.Resource.Search_ThisYear;
				row14["Reg_Lang"] = Resources.Resource.Search_ThisYear;
				datatable.Rows.Add(row14);
				DataRow row15 = datatable.NewRow();
				row15["English"] = Resources.Resource.Search_LastYear;
				row15["Reg_Lang"] = Resources.Resource.Search_LastYear;
				datatable.Rows.Add(row15);
				DataRow row16 = datatable.NewRow();
				row16["English"] = Resources.Resource.Search_NextYear;
				row16["Reg_Lang"] = Resources.Resource.Search_NextYear;
				datatable.Rows.Add(row16);
				DataRow row17 = datatable.NewRow();
				row17["English"] = Resources.Resource.strblank;
				row17["Reg_Lang"] = Resources.Resource.strblank;
				datatable.Rows.Add(row17);
				editor.DataSource = datatable;
				// DropDownList limits input to the listed items; free text cannot be typed.
				editor.DropDownStyle = DropDownStyle.DropDownList;
				editor.DataBind();
				editor.TextField = "Reg_Lang";
				editor.ValueField = "English";
				editor.Width = Unit.Pixel(80);
				editor.ValueType = typeof(String);
				return editor;
			}
			catch(Exception ex){
				Common.Error_Display(ex);
				return null;
			}
		}

		ASPxComboBox CreatePropertyValueCombo_UserGroup() {
			try{
				ASPxComboBox editor;
				editor = new ASPxComboBox();
                editor.ID = "PropertyValueCombo_UG";
				
				dtPropertyValues.Rows.Clear();
				objDB = new DBOperation.clsSQLDBOperation(Common.GetConnStr());
				objDB.OpenConnection();
					
				// For a specific property, reads its DYNAMIC_TAGS and passes them to the
				// IDX_USERGROUP_STRING table function. The N prefix makes the argument a Unicode
				// literal. The result is expected to have ID and NAME columns, which are used
				// below.
				if (propertyid != "-99")
                {
					string tempDynTags = objDB.cmdExecuteScalar("SELECT DYNAMIC_TAGS FROM PROPERTIES WHERE PROPERTYID='" + SqlQuote(propertyid) + "'", false).ToString();
					dtPropertyValues = objDB.cmdDataTable("SELECT * FROM DBO.IDX_USERGROUP_STRING(N'" + SqlQuote(tempDynTags) + "')");
				}
				// The "-99" any entry is inserted at index 0 so that it comes first among the
				// groups.
				DataRow row = dtPropertyValues.NewRow();
				row ["ID"] = "-99";
                row ["NAME"] = Resources.Resource.Search_Any;
				dtPropertyValues.Rows.InsertAt(row,0);

				editor.DataSource = dtPropertyValues;
				editor.DropDownStyle = DropDownStyle.DropDownList;
				editor.DataBind();
				editor.TextField = "NAME";
				editor.ValueField = "ID";
				editor.Width = Unit.Pixel(80);
				editor.ValueType = typeof(String);
				// Preselects the group supplied by the caller through propertyvalue_ug.
				editor.Value = propertyvalue_ug;
				editor.ClientSideEvents.SelectedIndexChanged = "PropertyValueCombo_UserGroup_SelectedIndexChanged";
				return editor;
			}
			catch(Exception ex){
				Common.Error_Display(ex);
				return null;
			}
			finally{
				if (!ReferenceEquals(objDB,null)) {
					objDB.closeConnection();
					objDB.Dispose();
				}
			}
		}
		
		ASPxComboBox CreatePropertyValueCombo() {
			try{
				ASPxComboBox editor;
				editor = new ASPxComboBox();
                editor.ID = "PropertyValueCombo";
				dtPropertyValues.Rows.Clear();
				objDB = new DBOperation.clsSQLDBOperation(Common.GetConnStr());
				objDB.OpenConnection();
				
				// With any property, distinct values are collected from both file and folder
				// properties. UNION also removes values that appear in both tables. PROPERTYVALUE
				// is selected twice, and the copy is named PROPVAL, so each item's value equals
				// its text.
				if (propertyid == "-99") {
                    dtPropertyValues = objDB.cmdDataTable("SELECT DISTINCT(PROPERTYVALUE),PROPERTYVALUE PROPVAL FROM FILEPROPERTIES UNION SELECT DISTINCT(PROPERTYVALUE),PROPERTYVALUE PROPVAL FROM FOLDERPROPERTIES ORDER BY PROPERTYVALUE");
                } else {
                    dtPropertyValues = objDB.cmdDataTable("SELECT DISTINCT(PROPERTYVALUE),PROPERTYVALUE PROPVAL FROM FILEPROPERTIES WHERE PROPERTYID ='" + SqlQuote(propertyid) + "' UNION SELECT DISTINCT(PROPERTYVALUE),PROPERTYVALUE PROPVAL FROM FOLDERPROPERTIES WHERE PROPERTYID ='" + SqlQuote(propertyid) + "' ORDER BY PROPERTYVALUE");
					// For a specific property, a blank entry is put at index 0 and then moved to
					// index 1 by the any row inserted after it. The final order is any, blank,
					// then the stored values. With "-99" there is no blank entry.
					DataRow row = dtPropertyValues.NewRow();
					row ["PROPVAL"] = Resources.Resource.strblank;
					row ["PROPERTYVALUE"] =  Resources.Resource.strblank;
					dtPropertyValues.Rows.InsertAt(row,0);
				}
				DataRow row1 = dtPropertyValues.NewRow();
				row1 ["PROPVAL"] = "-99";
                row1 ["PROPERTYVALUE"] = Resources.Resource.Search_Any;
				dtPropertyValues.Rows.InsertAt(row1,0);

				editor.DataSource = dtPropertyValues;
				editor.DropDownStyle = DropDownStyle.DropDownList;
				editor.DataBind();
				editor.TextField = "PROPERTYVALUE";
				editor.ValueField = "PROPVAL";
				editor.Width = Unit.Pixel(80);
				editor.ValueType = typeof(String);
				// Client changes are reported through ValueChanged, not SelectedIndexChanged.
				editor.ClientSideEvents.ValueChanged = "PropertValueChanged";
				return editor;
			}
			catch(Exception ex){
				Common.Error_Display(ex);
				return null;
			}
			finally{
				if (!ReferenceEquals(objDB,null)) {
					objDB.closeConnection();
					objDB.Dispose();
				}
			}
		}
		/// <summary>
		/// A numeric spin editor with the default number type; only its ID and width are set.
		/// </summary>
		ASPxSpinEdit CreatePropertyValueSpinEdit() {
			ASPxSpinEdit spinEdit = new ASPxSpinEdit();
			spinEdit.ID = "PropertyValueSpinEdit";
			spinEdit.Width = Unit.Pixel(80);
			return spinEdit;
		}
		/// <summary>
		/// Integer only, because IN and WITHIN take a whole count rather than a date.
		/// </summary>
		ASPxSpinEdit CreatePropertyValueDateSpinEdit() {
			ASPxSpinEdit spinEdit = new ASPxSpinEdit();
			spinEdit.ID = "PropertyValueDateSpinEdit";
			spinEdit.NumberType = SpinEditNumberType.Integer;
			spinEdit.Width = Unit.Pixel(80);
			return spinEdit;
		}
		/// <summary>
		/// Display and editing both use MM/dd/yyyy. Mask behavior makes typed input follow that
		/// pattern, for example 03/15/2024.
		/// </summary>
		ASPxDateEdit CreatePropertyValueDateEdit() {
			ASPxDateEdit dateEdit = new ASPxDateEdit();
			dateEdit.ID = "PropertyValueDateEdit";
			dateEdit.DisplayFormatString = "MM/dd/yyyy";
			dateEdit.UseMaskBehavior = true;
			dateEdit.EditFormatString = "MM/dd/yyyy"; 
			dateEdit.Width = Unit.Pixel(80);
			return dateEdit;
		}
		/// <summary>
		/// Appends and returns, so callers fill rows in the order they create them.
		/// </summary>
		protected TableRow CreateRow(Table table) {
			TableRow row = new TableRow();
			table.Rows.Add(row);
			return row;
		}
		/// <summary>
		/// Appends a new cell to the end of the row; the cell order on screen follows the call
		/// order.
		/// </summary>
		protected TableCell CreateCell(TableRow row) {
			TableCell cell = new TableCell();
			row.Cells.Add(cell);
			return cell;
		}
	}
}
