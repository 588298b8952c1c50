/*
 * Prepares one GridView row of profile properties for display. It first tags the row's add,
 * remove, unique and required buttons with the property ID and row index, then chooses and fills
 * the value editor according to the row's DATATYPE. Properties listed in a DtExternal row draw
 * their choices from the GETVALUES stored procedure, and the resulting tables are cached in the
 * shared DSLKP data set under the property ID, so later rows and later calls for the same property
 * reuse them. Dependent lookups first substitute other properties' values from dtprop into the
 * query text. Unlisted properties use local editors, EXTERNAL properties load from
 * getExternalProps, and any exception goes to Common.Error_Display.
 */
using System;
using System.Collections;
using System.Data;
using System.Linq;
using System.Web.UI.WebControls;

using DevExpress.Web;

namespace EvlaVia
{
	public partial class ClsProfile : IDisposable
	{
		/// <summary>
		/// Called per data-bound row; GrdRow.DataItem must be a DataRowView carrying PROPERTYID,
		/// PROPERTYDESC, KEY, DATATYPE, PROPERTYVALUE, DEFAULTVALUE and the flag columns read
		/// below. DSLKP is taken by ref and changed in place: lookup tables are added, replaced,
		/// removed or rewritten, and those changes stay with the caller. blnNewStaticValAdded only
		/// matters on the dependent STATIC path, where it lets a freshly entered value be inserted
		/// into the cached list.
		/// </summary>
		public void CreateProfilePropertyGridRow_External(GridViewRow GrdRow, string PropertyID, DataTable PropertyValues, DataTable DtExternal, ref DataSet DSLKP, DataTable dtprop, bool blnNewStaticValAdded)
		{
			try
			{
				// Starts as the previous data row's PROPERTYID (empty for the first row) and,
				// after the comparison further down, always holds this row's PROPERTYID; every
				// lookup below is keyed by it.
				string currentpropertyid = "";
				string prid = "";
				// Filled by ClearDepenPropVals with the IDs of properties that depend on the
				// current one, so their cached lookup tables can be discarded.
				ArrayList depproparr = new ArrayList();
				// DataItemIndex 0 has no predecessor, so reading row DataItemIndex - 1 is skipped
				// there.
				if (GrdRow.DataItemIndex != 0)
				{
					currentpropertyid = ((DataRowView)GrdRow.DataItem).DataView[GrdRow.DataItemIndex - 1].Row["PROPERTYID"].ToString();
				}

				GrdRow.Cells[0].ToolTip = ((DataRowView)GrdRow.DataItem)["PROPERTYDESC"].ToString();
				// CommandName and CommandArgument on each button carry the property ID and the
				// grid row index, which is how a row command handler learns which property and
				// which row a click belongs to.
				ImageButton BtnAddProfileProperty = ((ImageButton)(GrdRow.Cells[2]).FindControl("BtnAddProfileProperty"));
				BtnAddProfileProperty.CommandName = PropertyID;
				BtnAddProfileProperty.CommandArgument = GrdRow.RowIndex.ToString();
				ImageButton BtnRemoveProfileProperty = ((ImageButton)(GrdRow.Cells[2]).FindControl("BtnRemoveProfileProperty"));
				BtnRemoveProfileProperty.CommandName = PropertyID;
				BtnRemoveProfileProperty.CommandArgument = GrdRow.RowIndex.ToString();

				ImageButton BtnIsUniqueProfileProperty = ((ImageButton)(GrdRow.Cells[2]).FindControl("btnUniqueVal"));
				BtnIsUniqueProfileProperty.CommandName = PropertyID;
				BtnIsUniqueProfileProperty.CommandArgument = GrdRow.RowIndex.ToString();
				// The unique-value button only signals the UNIQUEVAL flag; it is shown or hidden
				// but never clickable.
				BtnIsUniqueProfileProperty.Visible = Convert.ToBoolean(((DataRowView)GrdRow.DataItem)["UNIQUEVAL"]);
				BtnIsUniqueProfileProperty.Enabled = false;

				ImageButton BtnRequiredProfileProperty = ((ImageButton)(GrdRow.Cells[2]).FindControl("BtnRequiredProfileProperty"));
				BtnRequiredProfileProperty.CommandName = PropertyID;
				BtnRequiredProfileProperty.CommandArgument = GrdRow.RowIndex.ToString();

				// Locked dynamic tags can only be removed by an administrator
				if (((DataRowView)GrdRow.DataItem).DataView[GrdRow.RowIndex].Row["DYNAMIC_TAGS"].ToString() != "" && ((DataRowView)GrdRow.DataItem).DataView[GrdRow.RowIndex].Row["LOCKED"].ToString() == "True" && !Common.IsAdmin(clsAppSetting.ApplicationSetting.UserID))
				{
					BtnRemoveProfileProperty.Enabled = false;
				}

				BtnRequiredProfileProperty.Visible = Convert.ToBoolean(((DataRowView)GrdRow.DataItem)["REQUIREDFIELD"]);
				// When this row repeats the previous row's PROPERTYID it is an extra value row for
				// the same property, so it offers Remove instead of Add. Example: consecutive rows
				// P5, P5 give the second row a Remove button and no Add button. For a first
				// occurrence the two buttons keep their markup settings.
				if (currentpropertyid != ((DataRowView)GrdRow.DataItem)["PROPERTYID"].ToString())
				{
					currentpropertyid = ((DataRowView)GrdRow.DataItem)["PROPERTYID"].ToString();
				}
				else
				{
					BtnRemoveProfileProperty.Visible = true;
					BtnAddProfileProperty.Visible = false;
				}

				// KEY is sent to the client as cp_values on whichever editor ends up visible.
				prid = ((DataRowView)GrdRow.DataItem)["KEY"].ToString();

				// Hide the date criteria controls when called from the eFax document manager
				if (((int)CalledFrom) == (int)WebGlobal.CalledFrom.EFAX_DOCUMENT_MANAGER)
				{
					DevExpress.Web.ASPxComboBox cmbPPDateCriteria = (DevExpress.Web.ASPxComboBox)GrdRow.Cells[1].FindControl("cmbPPDateCriteria");
					if (cmbPPDateCriteria != null)
					{
						cmbPPDateCriteria.Visible = false;
					}

					DevExpress.Web.ASPxDateEdit DtPPDatePropVal = (DevExpress.Web.ASPxDateEdit)GrdRow.Cells[1].FindControl("DtPPDatePropValue");
					if (DtPPDatePropVal != null)
					{
						DtPPDatePropVal.Visible = false;
					}

					DevExpress.Web.ASPxComboBox CmbPPDatePropVal = (DevExpress.Web.ASPxComboBox)GrdRow.Cells[1].FindControl("CmbPPDatePropValue");
					if (CmbPPDatePropVal != null)
					{
						CmbPPDatePropVal.Visible = false;
					}

					DevExpress.Web.ASPxSpinEdit spnPPDatePropVal = (DevExpress.Web.ASPxSpinEdit)GrdRow.Cells[1].FindControl("spnPPDatePropVal");
					if (spnPPDatePropVal != null)
					{
						spnPPDatePropVal.Visible = false;
					}

					DevExpress.Web.ASPxLabel lblDatePropVal = (DevExpress.Web.ASPxLabel)GrdRow.Cells[1].FindControl("lblDatePropVal");
					if (lblDatePropVal != null)
					{
						lblDatePropVal.Visible = false;
					}
				}

				// Only these five data types can be driven by DtExternal lookups; EXTERNAL rows
				// are handled after this block, and any other type gets no editor configured here.
				if (((DataRowView)GrdRow.DataItem)["DATATYPE"].ToString().ToUpper(cl) == "TEXT" || ((DataRowView)GrdRow.DataItem)["DATATYPE"].ToString().ToUpper(cl) == "STATIC" || ((DataRowView)GrdRow.DataItem)["DATATYPE"].ToString().ToUpper(cl) == "DATE" || ((DataRowView)GrdRow.DataItem)["DATATYPE"].ToString().ToUpper(cl) == "NUMERIC" || ((DataRowView)GrdRow.DataItem)["DATATYPE"].ToString().ToUpper(cl) == "USERGROUP")
				{
					bool foundmatch = false;
					// Each DtExternal row lists, in PROPERTYIDS, the comma-separated property IDs
					// it serves. Matching is an exact compare on each split piece with no
					// trimming, so "P1, P2" would not match P2. The loop does not stop at the
					// first match, so every listing row is applied in turn.
					foreach (DataRow r in DtExternal.Rows)
					{
						string s = r["PROPERTYIDS"].ToString();
						if (s.Split(',').Contains(currentpropertyid))
						{
							foundmatch = true;
							// An empty DEPENDENTON marks a lookup whose query runs as written,
							// needing no other property's value.
							if (r["DEPENDENTON"].ToString() == "")
							{
								// The query runs only the first time the property is seen; the
								// table is named after the property ID and stays in DSLKP, so
								// repeated rows and later calls with the same data set skip the
								// database call.
								if (!DSLKP.Tables.Contains(currentpropertyid))
								{
									string Query = r["QUERY"].ToString();
									DBOperation.clsSQLDBOperation objDB = new DBOperation.clsSQLDBOperation(Common.GetConnStr());
									ArrayList alparamname = new ArrayList();
									ArrayList alparamvalue = new ArrayList();
									alparamname.Add("QUERY");
									alparamvalue.Add(Query);
									// GETVALUES receives the whole query text as its QUERY
									// parameter and returns the result set used as the lookup
									// table.
									DataTable dt = objDB.storeProcedureDataTable("GETVALUES", alparamname, alparamvalue);
									dt.TableName = currentpropertyid;
									DSLKP.Tables.Add(dt);
									objDB.closeConnection();
									objDB.Dispose();
								}

								ASPxComboBox TxtPropVal = (ASPxComboBox)GrdRow.Cells[1].FindControl("TxtPropValue");
								// Each JSProperties entry is removed before being added again,
								// because adding an existing key to the dictionary throws and the
								// same control can be configured more than once in this method.
								if (TxtPropVal.JSProperties.ContainsKey("cp_values"))
								{
									TxtPropVal.JSProperties.Remove("cp_values");
								}
								TxtPropVal.JSProperties.Add("cp_values", prid.ToString());

								if (TxtPropVal.JSProperties.ContainsKey("cpPROPID"))
								{
									TxtPropVal.JSProperties.Remove("cpPROPID");
								}
								TxtPropVal.JSProperties.Add("cpPROPID", PropertyID);

								// The stored value wins; an empty or whitespace-only stored value
								// falls back to DEFAULTVALUE.
								if (((DataRowView)GrdRow.DataItem)["PROPERTYVALUE"].ToString().Trim() != "")
								{
									TxtPropVal.Value = ((DataRowView)GrdRow.DataItem)["PROPERTYVALUE"].ToString().Trim();
								}
								else
								{
									TxtPropVal.Value = ((DataRowView)GrdRow.DataItem)["DEFAULTVALUE"].ToString();
								}

								// With no selected value, whatever depends on this property is
								// stale: ClearDepenPropVals gathers the dependent IDs (it also
								// receives dtprop by ref), and their cached tables are dropped so
								// they are queried again. The current property's own table is kept
								// because it is about to be bound.
								if (TxtPropVal.Value == null)
								{
									ClearDepenPropVals(currentpropertyid, ref depproparr, DtExternal, ref dtprop);
									for (int i = 0; i < depproparr.Count; i++)
									{
										if (DSLKP.Tables.Contains(depproparr[i].ToString()))
										{
											if (depproparr[i].ToString() != currentpropertyid)
											{
												DSLKP.Tables.Remove(depproparr[i].ToString());
											}
										}
									}
								}

								// Show user and group names instead of their IDs
								DataRow[] dr = dtprop.Select("PROPERTYID='" + currentpropertyid.ToString() + "'");
								// The rewrite happens on the cached DSLKP table itself, so the
								// first column turns from IDs into names for every later row bound
								// to it. IDs starting with UR are looked up in USERMASTER, those
								// starting with GR in GROUPMASTER; a value is replaced only when a
								// non-empty name comes back, so unknown IDs stay visible.
								if (dr.Length > 0)
								{
									if (dr[0]["DATATYPE"].ToString().ToUpper(cl) == "USERGROUP")
									{
										DB = new DBOperation.clsSQLDBOperation(Common.GetConnStr());
										foreach (DataRow dr2 in DSLKP.Tables[currentpropertyid].Rows)
										{
											string name = "";
											if (dr2[0].ToString().StartsWith("UR"))
											{
												name = DB.cmdExecuteScalar("SELECT FULLNAME FROM USERMASTER WHERE USERID='" + dr2[0].ToString().Replace("'", "''") + "'", false).ToString();
											}
											else if (dr2[0].ToString().StartsWith("GR"))
											{
												name = DB.cmdExecuteScalar("SELECT GROUPNAME FROM GROUPMASTER WHERE GROUPID='" + dr2[0].ToString().Replace("'", "''") + "'", false).ToString();
											}

											if (name != "")
											{
												dr2[0] = name;
											}
										}
										DB.closeConnection();
										DB.Dispose();
									}

								}

								// dbtxt ends up as the last column whose name differs from LOOKUP.
								// Example: columns ID, NAME, CODE with LOOKUP "ID" give dbtxt
								// "CODE"; with LOOKUP empty the first column is used instead and
								// dbtxt is ignored.
								string lookup = r["LOOKUP"].ToString();
								string dbtxt = "";
								foreach (System.Data.DataColumn column in DSLKP.Tables[currentpropertyid].Columns)
								{
									if (column.ToString() != lookup)
									{
										dbtxt = column.ToString();
									}
								}

								if (lookup != "")
								{
									TxtPropVal.TextField = DSLKP.Tables[currentpropertyid].Columns[dbtxt].ToString();
									TxtPropVal.ValueField = DSLKP.Tables[currentpropertyid].Columns[dbtxt].ToString();
								}
								else
								{
									TxtPropVal.TextField = DSLKP.Tables[currentpropertyid].Columns[0].ToString();
									TxtPropVal.ValueField = DSLKP.Tables[currentpropertyid].Columns[0].ToString();
								}

								// Every result column is listed in the drop-down, while text and
								// value both come from the single column picked above.
								foreach (System.Data.DataColumn column in DSLKP.Tables[currentpropertyid].Columns)
								{
									TxtPropVal.Columns.Add(column.ToString());
								}

								// A STATIC property with INDEXRELATION set gets an Add-new entry
								// at the top of its list, except for the EFAX_DOCUMENT_MANAGER
								// caller. The entry only fills PROPERTYVALUE, so the lookup result
								// must contain a column by that name.
								if (((DataRowView)GrdRow.DataItem)["DATATYPE"].ToString().ToUpper(cl) == "STATIC" && r["INDEXRELATION"].ToString().ToUpper(cl) == "TRUE")
								{
									if (((int)CalledFrom) != (int)WebGlobal.CalledFrom.EFAX_DOCUMENT_MANAGER)
									{
										DataRow row = DSLKP.Tables[currentpropertyid].NewRow();
										row["PROPERTYVALUE"] = Resources.Resource.strAddNew;
										DSLKP.Tables[currentpropertyid].Rows.InsertAt(row, 0);
									}
									// The client instance name combines row index and property ID,
									// e.g. row 3 of property P7 becomes CmbPropValue_3_P7, so
									// client script can address this exact combo.
									TxtPropVal.ClientInstanceName = "CmbPropValue_" + GrdRow.RowIndex.ToString() + "_" + PropertyID;
									TxtPropVal.DropDownStyle = DevExpress.Web.DropDownStyle.DropDownList;

									if (TxtPropVal.JSProperties.ContainsKey("cpPROPID"))
									{
										TxtPropVal.JSProperties.Remove("cpPROPID");
									}
									TxtPropVal.JSProperties.Add("cpPROPID", PropertyID);
								}
								// Binding comes after the Add-new insertion so that entry appears
								// in the list.
								TxtPropVal.DataSource = DSLKP.Tables[currentpropertyid];
								TxtPropVal.DataBind();
								// Entries are restricted to list items; a TEXT property stays
								// free-text unless ISLIVE is TRUE.
								if (((DataRowView)GrdRow.DataItem)["DATATYPE"].ToString().ToUpper(cl) == "STATIC" || ((DataRowView)GrdRow.DataItem)["DATATYPE"].ToString().ToUpper(cl) == "DATE" || ((DataRowView)GrdRow.DataItem)["DATATYPE"].ToString().ToUpper(cl) == "NUMERIC" || ((DataRowView)GrdRow.DataItem)["DATATYPE"].ToString().ToUpper(cl) == "USERGROUP")
								{
									TxtPropVal.DropDownStyle = DevExpress.Web.DropDownStyle.DropDownList;
								}
								else if (((DataRowView)GrdRow.DataItem)["ISLIVE"].ToString().ToUpper(cl) == "TRUE")
								{
									TxtPropVal.DropDownStyle = DevExpress.Web.DropDownStyle.DropDownList;
								}
								TxtPropVal.Visible = true;
							}

							else if (r["DEPENDENTON"].ToString() != "")
							{
								// The PROPERTYIDS test repeats the match from the loop head; the
								// effective gate is that no cached table exists yet for this
								// property.
								if (!DSLKP.Tables.Contains(currentpropertyid) && r["PROPERTYIDS"].ToString().Split(',').Contains(currentpropertyid))
								{
									string[] deppropids = r["DEPENDENTON"].ToString().Split(',');
									string Query = r["QUERY"].ToString();
									string[] propids = r["PROPERTYIDS"].ToString().Split(',');
									foreach (string str in deppropids)
									{
										string propvalue = "";
										// Example: DEPENDENTON "P1" and QUERY "... WHERE A='{P1}'"
										// with P1 holding Smith in dtprop becomes "... WHERE
										// A='Smith'"; quotes in the value are doubled first. A
										// controlling property with an empty value leaves its
										// placeholder in place.
										System.Data.DataRow[] drdepprop = dtprop.Select("PROPERTYID='" + str + "'");
										if (drdepprop.Length > 0)
										{
											// USERGROUP values are held as display names, so they
											// are turned back into IDs for the query: first by
											// FULLNAME in USERMASTER, then, if that gives "-1" or
											// an empty string, by GROUPNAME in GROUPMASTER.
											if (drdepprop[0]["DATATYPE"].ToString().ToUpper(cl) == "USERGROUP" && drdepprop[0]["PROPERTYVALUE"].ToString() != "")
											{
												DB = new DBOperation.clsSQLDBOperation(Common.GetConnStr());
												string userID = "";
												userID = DB.cmdExecuteScalar("SELECT USERID FROM USERMASTER WHERE FULLNAME='" + drdepprop[0]["PROPERTYVALUE"].ToString().Replace("'", "''") + "'", false).ToString();
												if (userID == "-1" || userID == "")
												{
													userID = DB.cmdExecuteScalar("SELECT GROUPID FROM GROUPMASTER WHERE GROUPNAME='" + drdepprop[0]["PROPERTYVALUE"].ToString().Replace("'", "''") + "'", false).ToString();
												}
												if (userID != "")
												{
													propvalue = userID;
												}
												DB.closeConnection();
												DB.Dispose();
											}
											else
											{
												propvalue = drdepprop[0]["PROPERTYVALUE"].ToString();
											}

											if (propvalue != string.Empty)
											{
												Query = Query.Replace("{" + str + "}", propvalue.Replace("'", "''"));
											}
										}
										// The query runs only once no brace remains anywhere in
										// its text, so an unresolved placeholder, or any other
										// literal brace, means no table is built and the row falls
										// to the empty drop-down branch below. The test sits
										// inside the loop, so it fires as soon as the last
										// placeholder is filled.
										if (!Query.Contains("{") && !Query.Contains("}"))
										{
											// One query serves every property in PROPERTYIDS: it
											// runs once and is stored under the first ID, and each
											// further ID gets a copy of that table. Each property
											// later reads its own column by its position in the
											// list.
											for (int j = 0; j <= propids.Length - 1; j++)
											{
												if (j == 0)
												{
													DBOperation.clsSQLDBOperation objDB = new DBOperation.clsSQLDBOperation(Common.GetConnStr());

													ArrayList alparamname = new ArrayList();
													ArrayList alparamvalue = new ArrayList();
													alparamname.Add("QUERY");
													alparamvalue.Add(Query);
													DataTable dt = new DataTable(propids[0].ToString());
													dt = objDB.storeProcedureDataTable("GETVALUES", alparamname, alparamvalue);

													objDB.closeConnection();
													objDB.Dispose();

													dt.TableName = propids[0];
													// An existing table under the first ID is replaced
													// so the fresh result is used.
													if (DSLKP.Tables.Contains(propids[0].ToString()))
													{
														DSLKP.Tables.Remove(propids[0].ToString());
														DSLKP.AcceptChanges();
													}
													DSLKP.Tables.Add(dt);
													DSLKP.AcceptChanges();

													DataRow[] drp = dtprop.Select("PROPERTYID='" + propids[0].ToString() + "'");
													if (drp.Length > 0)
													{
														string datatype = drp[0]["DATATYPE"].ToString();
														// Date results are reformatted to short dates; when
														// ConvertISODate yields DateTime(1,1,1) the value
														// counts as unparseable and the raw text is kept.
														if (datatype.ToUpper(cl) == "DATE")
														{
															foreach (System.Data.DataRow d in DSLKP.Tables[propids[0]].Rows)
															{
																DateTime date = ConvertISODate(d[0].ToString());
																if (date != new DateTime(1, 1, 1))
																{
																	d[0] = date.Date.ToShortDateString();
																}
															}
														}

														// Here every value in the first column is
														// overwritten, so a value starting with neither UR
														// nor GR ends up empty.
														if (datatype.ToUpper(cl) == "USERGROUP")
														{
															objDB = new DBOperation.clsSQLDBOperation(Common.GetConnStr());
															foreach (System.Data.DataRow d in DSLKP.Tables[propids[0]].Rows)
															{
																string name = "";
																if (d[0].ToString().StartsWith("UR"))
																{
																	name = objDB.cmdExecuteScalar("SELECT FULLNAME FROM USERMASTER WHERE USERID='" + d[0].ToString().Replace("'", "''") + "'", false).ToString();
																}
																else if (d[0].ToString().StartsWith("GR"))
																{
																	name = objDB.cmdExecuteScalar("SELECT GROUPNAME FROM GROUPMASTER WHERE GROUPID='" + d[0].ToString().Replace("'", "''") + "'", false).ToString();
																}
																d[0] = name;
															}
															objDB.closeConnection();
															objDB.Dispose();
														}
													}
												}
												else
												{
													System.Data.DataTable dt = new DataTable(propids[j].ToString());
													dt = DSLKP.Tables[propids[0]].Copy();
													dt.TableName = propids[j];
													DSLKP.Tables.Add(dt);

													// The copies are only reformatted when they hold
													// exactly one row, and then in column j, the column
													// that belongs to that property.
													if (DSLKP.Tables[propids[j]].Rows.Count == 1)
													{
														DataRow[] drp = dtprop.Select("PROPERTYID='" + propids[j] + "'");
														if (drp.Length > 0)
														{
															string datatype = drp[0]["DATATYPE"].ToString();
															if (datatype.ToUpper(cl) == "DATE")
															{
																foreach (System.Data.DataRow d in DSLKP.Tables[propids[j]].Rows)
																{
																	DateTime date = ConvertISODate(d[j].ToString());
																	if (date != new DateTime(1, 1, 1))
																	{
																		d[j] = date.Date.ToShortDateString();
																	}
																}
															}

															if (datatype.ToUpper(cl) == "USERGROUP")
															{
																DB = new DBOperation.clsSQLDBOperation(Common.GetConnStr());
																foreach (System.Data.DataRow d in DSLKP.Tables[propids[j]].Rows)
																{
																	string name = "";
																	if (d[j].ToString().StartsWith("UR"))
																	{
																		name = DB.cmdExecuteScalar("SELECT FULLNAME FROM USERMASTER WHERE USERID='" + d[j].ToString().Replace("'", "''") + "'", false).ToString();
																	}
																	else if (d[j].ToString().StartsWith("GR"))
																	{
																		name = DB.cmdExecuteScalar("SELECT GROUPNAME FROM GROUPMASTER WHERE GROUPID='" + d[j].ToString().Replace("'", "''") + "'", false).ToString();
																	}
																	d[j] = name;
																}
																DB.closeConnection();
																DB.Dispose();
															}
														}
													}
												}
											}
										}
									}
								}
								// With a cached table, the combo uses the column whose index
								// equals the property's position in PROPERTYIDS. Example:
								// PROPERTYIDS "P1,P2" with current P2 gives mpindex 1, so the
								// second result column supplies text and value while the other
								// columns stay hidden. An ID missing from the list leaves mpindex
								// at 0.
								if (DSLKP.Tables.Contains(currentpropertyid))
								{
									int mpindex = 0;
									string[] mpprpoids = s.Split(',');
									for (int j = 0; j <= mpprpoids.Length - 1; j++)
									{
										if (mpprpoids[j] == currentpropertyid)
										{
											mpindex = j;
										}
									}
									ASPxComboBox TxtPropVal = (ASPxComboBox)GrdRow.Cells[1].FindControl("TxtPropValue");
									if (TxtPropVal.JSProperties.ContainsKey("cp_values"))
									{
										TxtPropVal.JSProperties.Remove("cp_values");
									}
									TxtPropVal.JSProperties.Add("cp_values", prid.ToString());

									if (TxtPropVal.JSProperties.ContainsKey("cpPROPID"))
									{
										TxtPropVal.JSProperties.Remove("cpPROPID");
									}
									TxtPropVal.JSProperties.Add("cpPROPID", PropertyID);

									string metacol = DSLKP.Tables[currentpropertyid].Columns[mpindex].ToString();

									// Unlike the independent path, an empty stored value clears
									// the combo instead of falling back to DEFAULTVALUE.
									if (((DataRowView)GrdRow.DataItem)["PROPERTYVALUE"].ToString().Trim() != "")
									{
										TxtPropVal.Value = ((DataRowView)GrdRow.DataItem)["PROPERTYVALUE"].ToString().Trim();
									}
									else
									{
										TxtPropVal.Value = "";
									}

									foreach (System.Data.DataColumn column in DSLKP.Tables[currentpropertyid].Columns)
									{
										DevExpress.Web.ListBoxColumn lbc = new DevExpress.Web.ListBoxColumn(column.ToString());
										TxtPropVal.Columns.Add(lbc);
										if (column.ToString() != metacol)
										{
											lbc.Visible = false;
										}
									}

									TxtPropVal.TextField = DSLKP.Tables[currentpropertyid].Columns[mpindex].ToString();
									TxtPropVal.ValueField = DSLKP.Tables[currentpropertyid].Columns[mpindex].ToString();
									if (((DataRowView)GrdRow.DataItem)["DATATYPE"].ToString().ToUpper(cl) == "STATIC" && r["INDEXRELATION"].ToString().ToUpper(cl) == "TRUE")
									{
										// The Select check keeps the Add-new entry from being
										// inserted twice into the cached table when the property
										// repeats.
										if (DSLKP.Tables[currentpropertyid].Select("PROPERTYVALUE='" + Resources.Resource.strAddNew + "'").Length == 0)
										{
											if (((int)CalledFrom) != (int)WebGlobal.CalledFrom.EFAX_DOCUMENT_MANAGER)
											{
												DataRow row = DSLKP.Tables[currentpropertyid].NewRow();
												row["PROPERTYVALUE"] = Resources.Resource.strAddNew;
												DSLKP.Tables[currentpropertyid].Rows.InsertAt(row, 0);
											}

											TxtPropVal.ClientInstanceName = "CmbPropValue_" + GrdRow.RowIndex.ToString() + "_" + PropertyID;
											TxtPropVal.DropDownStyle = DevExpress.Web.DropDownStyle.DropDownList;
										}
										// After a new static value has been added, the row's value
										// may not yet be in the cached list; it is inserted at
										// position 1, just after the Add-new entry (InsertAt
										// appends when the table has fewer rows). Both sides of
										// the single & are always evaluated.
										if (((DataRowView)GrdRow.DataItem)["PROPERTYVALUE"].ToString().Trim() != "" & blnNewStaticValAdded == true && DSLKP.Tables[currentpropertyid].Select("PROPERTYVALUE='" + ((DataRowView)GrdRow.DataItem)["PROPERTYVALUE"].ToString().Trim().Replace("'", "''") + "'").Length == 0)
										{
											DataRow row = DSLKP.Tables[currentpropertyid].NewRow();
											row["PROPERTYVALUE"] = ((DataRowView)GrdRow.DataItem)["PROPERTYVALUE"].ToString().Trim();
											DSLKP.Tables[currentpropertyid].Rows.InsertAt(row, 1);
										}
									}
									TxtPropVal.DataSource = DSLKP.Tables[currentpropertyid];
									TxtPropVal.DataBind();
									// USERGROUP is absent from this list, so on the dependent path
									// a USERGROUP property is a fixed list only when ISLIVE is
									// TRUE.
									if (((DataRowView)GrdRow.DataItem)["DATATYPE"].ToString().ToUpper(cl) == "STATIC" || ((DataRowView)GrdRow.DataItem)["DATATYPE"].ToString().ToUpper(cl) == "DATE" || ((DataRowView)GrdRow.DataItem)["DATATYPE"].ToString().ToUpper(cl) == "NUMERIC")
									{
										TxtPropVal.DropDownStyle = DevExpress.Web.DropDownStyle.DropDownList;
									}
									else if (((DataRowView)GrdRow.DataItem)["ISLIVE"].ToString().ToUpper(cl) == "TRUE")
									{
										TxtPropVal.DropDownStyle = DevExpress.Web.DropDownStyle.DropDownList;
									}

									TxtPropVal.Visible = true;
								}

								else
								{
									// No table could be built because placeholders stayed
									// unresolved: the combo is shown as an empty fixed list that
									// still displays the stored value.
									ASPxComboBox TxtPropVal = (ASPxComboBox)GrdRow.Cells[1].FindControl("TxtPropValue");
									TxtPropVal.DropDownStyle = DevExpress.Web.DropDownStyle.DropDownList;
									TxtPropVal.Visible = true;

									if (((DataRowView)GrdRow.DataItem)["PROPERTYVALUE"].ToString().Trim() != "")
									{
										TxtPropVal.Value = ((DataRowView)GrdRow.DataItem)["PROPERTYVALUE"].ToString().Trim();
									}
								}
							}
						}
					}
					// No DtExternal row listed this property, so each data type falls back to its
					// own editor control and data source.
					if (!foundmatch)
					{
						if (((DataRowView)GrdRow.DataItem)["DATATYPE"].ToString().ToUpper(cl) == "TEXT")
						{
							// Free-text combo fed by getdynamivpropvals: column P1 supplies the
							// shown text and P2 the value.
							ASPxComboBox TxtPropVal = (ASPxComboBox)GrdRow.Cells[1].FindControl("TxtPropValue");
							TxtPropVal.TextField = "P1";
							TxtPropVal.ValueField = "P2";

							TxtPropVal.DataSource = getdynamivpropvals(currentpropertyid);
							TxtPropVal.DataBind();

							if (((DataRowView)GrdRow.DataItem)["PROPERTYVALUE"].ToString().Trim() != "")
							{
								TxtPropVal.Value = ((DataRowView)GrdRow.DataItem)["PROPERTYVALUE"].ToString().Trim();
							}
							else
							{
								TxtPropVal.Value = ((DataRowView)GrdRow.DataItem)["DEFAULTVALUE"].ToString();
							}

							// Locked dynamic tags are read-only for non-administrators
							if (((DataRowView)GrdRow.DataItem).DataView[GrdRow.RowIndex].Row["DYNAMIC_TAGS"].ToString() != "" && ((DataRowView)GrdRow.DataItem).DataView[GrdRow.RowIndex].Row["LOCKED"].ToString() == "True" && !Common.IsAdmin(clsAppSetting.ApplicationSetting.UserID))
							{
								TxtPropVal.Enabled = false;
							}


							if (TxtPropVal.JSProperties.ContainsKey("cp_values"))
							{
								TxtPropVal.JSProperties.Remove("cp_values");
							}
							TxtPropVal.JSProperties.Add("cp_values", prid.ToString());
							if (TxtPropVal.JSProperties.ContainsKey("cpPROPID"))
							{
								TxtPropVal.JSProperties.Remove("cpPROPID");
							}
							TxtPropVal.JSProperties.Add("cpPROPID", PropertyID);
							TxtPropVal.Visible = true;

							// Hide the date criteria controls when called from the eFax document manager
							if (((int)CalledFrom) == (int)WebGlobal.CalledFrom.EFAX_DOCUMENT_MANAGER)
							{
								DevExpress.Web.ASPxComboBox cmbPPDateCriteria = (DevExpress.Web.ASPxComboBox)GrdRow.Cells[1].FindControl("cmbPPDateCriteria");
								if (cmbPPDateCriteria != null)
								{
									cmbPPDateCriteria.Visible = false;
								}

								DevExpress.Web.ASPxDateEdit DtPPDatePropVal = (DevExpress.Web.ASPxDateEdit)GrdRow.Cells[1].FindControl("DtPPDatePropValue");
								if (DtPPDatePropVal != null)
								{
									DtPPDatePropVal.Visible = false;
								}

								DevExpress.Web.ASPxComboBox CmbPPDatePropVal = (DevExpress.Web.ASPxComboBox)GrdRow.Cells[1].FindControl("CmbPPDatePropValue");
								if (CmbPPDatePropVal != null)
								{
									CmbPPDatePropVal.Visible = false;
								}

								DevExpress.Web.ASPxSpinEdit spnPPDatePropVal = (DevExpress.Web.ASPxSpinEdit)GrdRow.Cells[1].FindControl("spnPPDatePropVal");
								if (spnPPDatePropVal != null)
								{
									spnPPDatePropVal.Visible = false;
								}

								DevExpress.Web.ASPxLabel lblDatePropVal = (DevExpress.Web.ASPxLabel)GrdRow.Cells[1].FindControl("lblDatePropVal");
								if (lblDatePropVal != null)
								{
									lblDatePropVal.Visible = false;
								}
							}
						}

						// Dates are parsed by Common.formatdate and written back as short date
						// strings, stored value first, then DEFAULTVALUE, else empty.
						if (((DataRowView)GrdRow.DataItem)["DATATYPE"].ToString().ToUpper(cl) == "DATE")
						{
							DevExpress.Web.ASPxDateEdit DtPropVal = (DevExpress.Web.ASPxDateEdit)GrdRow.Cells[1].FindControl("DtPropValue");
							DtPropVal.EditFormat = DevExpress.Web.EditFormat.Custom;
							DtPropVal.EditFormatString = "M/d/yyyy";
							if (((DataRowView)GrdRow.DataItem)["PROPERTYVALUE"].ToString().Trim() != "")
							{
								DtPropVal.Text = Common.formatdate(((DataRowView)GrdRow.DataItem)["PROPERTYVALUE"].ToString().Trim()).ToShortDateString();
							}
							else if (((DataRowView)GrdRow.DataItem)["DEFAULTVALUE"].ToString().Trim() != "")
							{
								DtPropVal.Text = Common.formatdate(((DataRowView)GrdRow.DataItem)["DEFAULTVALUE"].ToString()).ToShortDateString();
							}
							else
							{
								DtPropVal.Text = "";
							}

							if (DtPropVal.JSProperties.ContainsKey("cp_values"))
							{
								DtPropVal.JSProperties.Remove("cp_values");
							}
							DtPropVal.JSProperties.Add("cp_values", prid.ToString());
							if (DtPropVal.JSProperties.ContainsKey("cpPROPID"))
							{
								DtPropVal.JSProperties.Remove("cpPROPID");
							}
							DtPropVal.JSProperties.Add("cpPROPID", PropertyID);
							DtPropVal.Visible = true;
							// Locked dynamic tags are read-only for non-administrators
							if (((DataRowView)GrdRow.DataItem).DataView[GrdRow.RowIndex].Row["DYNAMIC_TAGS"].ToString() != "" && ((DataRowView)GrdRow.DataItem).DataView[GrdRow.RowIndex].Row["LOCKED"].ToString() == "True" && !Common.IsAdmin(clsAppSetting.ApplicationSetting.UserID))
							{
								DtPropVal.Enabled = false;
							}
						}

						if (((DataRowView)GrdRow.DataItem)["DATATYPE"].ToString().ToUpper(cl) == "NUMERIC")
						{

							// An empty MASKID uses the plain spin editor; any mask ID switches to
							// the masked text box whose mask is built from SAMPLE.
							if (((DataRowView)GrdRow.DataItem)["MASKID"].ToString().ToUpper(cl) == "")
							{
								DevExpress.Web.ASPxSpinEdit SpnPropVal = (DevExpress.Web.ASPxSpinEdit)GrdRow.Cells[1].FindControl("SpnPropValue");

								if (((DataRowView)GrdRow.DataItem)["PROPERTYVALUE"].ToString().Trim() != "")
								{
									SpnPropVal.Text = ((DataRowView)GrdRow.DataItem)["PROPERTYVALUE"].ToString().Trim();
								}
								else
								{
									SpnPropVal.Text = ((DataRowView)GrdRow.DataItem)["DEFAULTVALUE"].ToString();
								}

								if (SpnPropVal.JSProperties.ContainsKey("cp_values"))
								{
									SpnPropVal.JSProperties.Remove("cp_values");
								}
								SpnPropVal.JSProperties.Add("cp_values", prid.ToString());
								if (SpnPropVal.JSProperties.ContainsKey("cpPROPID"))
								{
									SpnPropVal.JSProperties.Remove("cpPROPID");
								}
								SpnPropVal.JSProperties.Add("cpPROPID", PropertyID);
								SpnPropVal.Visible = true;

								// Locked dynamic tags are read-only for non-administrators
								if (((DataRowView)GrdRow.DataItem).DataView[GrdRow.RowIndex].Row["DYNAMIC_TAGS"].ToString() != "" && ((DataRowView)GrdRow.DataItem).DataView[GrdRow.RowIndex].Row["LOCKED"].ToString() == "True" && !Common.IsAdmin(clsAppSetting.ApplicationSetting.UserID))
								{
									SpnPropVal.Enabled = false;
								}
							}
							else
							{
								DevExpress.Web.ASPxTextBox txtMask_PropVal = (DevExpress.Web.ASPxTextBox)GrdRow.Cells[1].FindControl("txtMask_PropVal");

								if (((DataRowView)GrdRow.DataItem)["PROPERTYVALUE"].ToString().Trim() != "")
								{
									txtMask_PropVal.Value = ((DataRowView)GrdRow.DataItem)["PROPERTYVALUE"].ToString().Trim();
								}
								else
								{
									txtMask_PropVal.Value = ((DataRowView)GrdRow.DataItem)["DEFAULTVALUE"].ToString();
								}

								// When both stored and default values are empty, Value is left
								// null rather than an empty string.
								if (txtMask_PropVal.Value as string == "")
								{
									txtMask_PropVal.Value = null;
								}

								if (txtMask_PropVal.JSProperties.ContainsKey("cp_values"))
								{
									txtMask_PropVal.JSProperties.Remove("cp_values");
								}
								txtMask_PropVal.JSProperties.Add("cp_values", prid.ToString());

								if (txtMask_PropVal.JSProperties.ContainsKey("cpPROPID"))
								{
									txtMask_PropVal.JSProperties.Remove("cpPROPID");
								}
								txtMask_PropVal.JSProperties.Add("cpPROPID", PropertyID);


								string maskval = "";
								// SAMPLE "F<n>,D<m>" builds n zeros, a dot and m zeros. Example:
								// "F3,D2" gives "000.00"; "F0,D2" gives "0.00" because an empty
								// integer part becomes "0.". Counts of zero or less add nothing,
								// and a non-numeric count throws, which the outer catch reports.
								if (((DataRowView)GrdRow.DataItem)["SAMPLE"].ToString().StartsWith("F"))
								{
									string[] mskprp = ((DataRowView)GrdRow.DataItem)["SAMPLE"].ToString().Split(',');
									if (mskprp.Length == 2)
									{
										string strf = mskprp[0].Replace("F", "");
										int repf = 0;
										if (Convert.ToInt16(strf) > 0)
										{
											repf = Convert.ToInt16(strf);
										}

										for (int p = 0; p <= repf - 1; p++)
										{
											maskval += "0";
										}
										if (maskval == "")
										{
											maskval = "0.";
										}
										else
										{
											maskval += ".";
										}

										string strd = mskprp[1].Replace("D", "");
										int repd = 0;
										if (Convert.ToInt16(strd) > 0)
										{
											repd = Convert.ToInt16(strd);
										}

										for (int p = 0; p <= repd - 1; p++)
										{
											maskval += "0";
										}
									}

									if (maskval != "")
									{
										txtMask_PropVal.MaskSettings.Mask = maskval;
										txtMask_PropVal.MaskSettings.PromptChar = '_';
										txtMask_PropVal.MaskSettings.ShowHints = true;
										txtMask_PropVal.MaskSettings.IncludeLiterals = DevExpress.Web.MaskIncludeLiteralsMode.MaskChars;
										txtMask_PropVal.MaskSettings.ErrorText = "Invalid value";
									}
								}
								else if (((DataRowView)GrdRow.DataItem)["SAMPLE"].ToString().StartsWith("C"))
								{
									string[] mskprp = ((DataRowView)GrdRow.DataItem)["SAMPLE"].ToString().Split('#');
									if (mskprp.Length == 3)
									{
										string curr = mskprp[1];
										string dec = mskprp[2].Replace("M", "");
										string decval = new String('9', Convert.ToInt16(dec));

										string tmp = mskprp[0].Replace("C", "");
										if (tmp == "0")
										{
											maskval = curr + "<0.." + decval + ">";
										}
										else
										{
											string floatval = new String('9', Convert.ToInt16(tmp));
											string floatval2 = new String('0', Convert.ToInt16(tmp));
											maskval = curr + "<0.." + decval + ">.<" + floatval2 + ".." + floatval + ">";
										}
									}

									if (maskval != "")
									{
										txtMask_PropVal.MaskSettings.Mask = maskval;
										txtMask_PropVal.MaskSettings.IncludeLiterals = DevExpress.Web.MaskIncludeLiteralsMode.MaskChars;
										txtMask_PropVal.MaskSettings.ErrorText = "Invalid value";
									}
								}
								else if (((DataRowView)GrdRow.DataItem)["SAMPLE"].ToString().StartsWith("P"))
								{
									string[] mskprp = ((DataRowView)GrdRow.DataItem)["SAMPLE"].ToString().Split('#');
									if (mskprp.Length == 2)
									{
										string dec = mskprp[1].Replace("M", "");
										string decval = new String('9', Convert.ToInt16(dec));

										string tmp = mskprp[0].Replace("P", "");
										string floatval = new String('9', Convert.ToInt16(tmp));
										string floatval2 = new String('0', Convert.ToInt16(tmp));

										maskval = "<0.." + decval + ">.<" + floatval2 + ".." + floatval + ">%";
									}

									if (maskval != "")
									{
										txtMask_PropVal.MaskSettings.Mask = maskval;
										txtMask_PropVal.MaskSettings.IncludeLiterals = DevExpress.Web.MaskIncludeLiteralsMode.MaskChars;
										txtMask_PropVal.MaskSettings.ErrorText = "Invalid value";
									}
								}

								txtMask_PropVal.Visible = true;
								// Locked dynamic tags are read-only for non-administrators
								if (((DataRowView)GrdRow.DataItem).DataView[GrdRow.RowIndex].Row["DYNAMIC_TAGS"].ToString() != "" && ((DataRowView)GrdRow.DataItem).DataView[GrdRow.RowIndex].Row["LOCKED"].ToString() == "True" && !Common.IsAdmin(clsAppSetting.ApplicationSetting.UserID))
								{
									txtMask_PropVal.Enabled = false;
								}
							}

							// Hide the date criteria controls when called from the eFax document manager
							if (((int)CalledFrom) == (int)WebGlobal.CalledFrom.EFAX_DOCUMENT_MANAGER)
							{
								DevExpress.Web.ASPxComboBox cmbPPDateCriteria = (DevExpress.Web.ASPxComboBox)GrdRow.Cells[1].FindControl("cmbPPDateCriteria");
								if (cmbPPDateCriteria != null)
								{
									cmbPPDateCriteria.Visible = false;
								}

								DevExpress.Web.ASPxDateEdit DtPPDatePropVal = (DevExpress.Web.ASPxDateEdit)GrdRow.Cells[1].FindControl("DtPPDatePropValue");
								if (DtPPDatePropVal != null)
								{
									DtPPDatePropVal.Visible = false;
								}

								DevExpress.Web.ASPxComboBox CmbPPDatePropVal = (DevExpress.Web.ASPxComboBox)GrdRow.Cells[1].FindControl("CmbPPDatePropValue");
								if (CmbPPDatePropVal != null)
								{
									CmbPPDatePropVal.Visible = false;
								}

								DevExpress.Web.ASPxSpinEdit spnPPDatePropVal = (DevExpress.Web.ASPxSpinEdit)GrdRow.Cells[1].FindControl("spnPPDatePropVal");
								if (spnPPDatePropVal != null)
								{
									spnPPDatePropVal.Visible = false;
								}

								DevExpress.Web.ASPxLabel lblDatePropVal = (DevExpress.Web.ASPxLabel)GrdRow.Cells[1].FindControl("lblDatePropVal");
								if (lblDatePropVal != null)
								{
									lblDatePropVal.Visible = false;
								}
							}
						}

						if (((DataRowView)GrdRow.DataItem)["DATATYPE"].ToString().ToUpper(cl) == "STATIC")
						{
							// STATIC values come from the PropertyValues rows for this PropertyID;
							// PROPERTYVALUE is shown and PID is the value. With a null
							// PropertyValues nothing is bound.
							ASPxComboBox TxtPropVal = (ASPxComboBox)GrdRow.Cells[1].FindControl("CmbPropValue");
							TxtPropVal.TextField = "PROPERTYVALUE";
							TxtPropVal.ValueField = "PID";
							if (PropertyValues != null)
							{
								var selectclause =
								from myRow in PropertyValues.AsEnumerable()
								where myRow.Field<string>("PROPERTYID") == PropertyID
								select myRow;

								// With no stored values an empty three-column table is built so
								// the list still has the right fields for the Add-new entry, which
								// carries PID -11111 and is omitted for the EFAX_DOCUMENT_MANAGER
								// caller.
								if (selectclause.Count() == 0)
								{
									DataTable datatab = new DataTable();
									datatab.Columns.Add("PID", Type.GetType("System.Int32"));
									datatab.Columns.Add("PROPERTYID", Type.GetType("System.String"));
									datatab.Columns.Add("PROPERTYVALUE", Type.GetType("System.String"));

									if (((int)CalledFrom) != (int)WebGlobal.CalledFrom.EFAX_DOCUMENT_MANAGER)
									{
										DataRow row = datatab.NewRow();
										row["PROPERTYVALUE"] = Resources.Resource.strAddNew;
										row["PROPERTYID"] = PropertyID;
										row["PID"] = "-11111";
										datatab.Rows.InsertAt(row, 0);
									}

									TxtPropVal.DataSource = datatab;
									TxtPropVal.DataBind();
								}
								else
								{
									// CopyToDataTable produces a separate table, so inserting the
									// Add-new row leaves PropertyValues untouched.
									using (DataTable myDataTable = selectclause.CopyToDataTable())
									{
										if (((int)CalledFrom) != (int)WebGlobal.CalledFrom.EFAX_DOCUMENT_MANAGER)
										{
											DataRow row = myDataTable.NewRow();
											row["PROPERTYVALUE"] = Resources.Resource.strAddNew;
											row["PROPERTYID"] = PropertyID;
											row["PID"] = "-11111";
											myDataTable.Rows.InsertAt(row, 0);
										}

										TxtPropVal.DataSource = myDataTable;
										TxtPropVal.DataBind();
									}
								}
							}

							TxtPropVal.ClientInstanceName = "CmbPropValue_" + GrdRow.RowIndex.ToString() + "_" + PropertyID;
							if (((DataRowView)GrdRow.DataItem)["PROPERTYVALUE"].ToString().Trim() != "")
							{
								TxtPropVal.Value = ((DataRowView)GrdRow.DataItem)["PROPERTYVALUE"].ToString().Trim();
							}
							if (TxtPropVal.JSProperties.ContainsKey("cp_values"))
							{
								TxtPropVal.JSProperties.Remove("cp_values");
							}
							TxtPropVal.JSProperties.Add("cp_values", prid.ToString());
							if (TxtPropVal.JSProperties.ContainsKey("cpPROPID"))
							{
								TxtPropVal.JSProperties.Remove("cpPROPID");
							}
							TxtPropVal.JSProperties.Add("cpPROPID", PropertyID);
							TxtPropVal.Visible = true;
							TxtPropVal.DropDownStyle = DevExpress.Web.DropDownStyle.DropDownList;

							// Hide the date criteria controls when called from the eFax document manager
							if (((int)CalledFrom) == (int)WebGlobal.CalledFrom.EFAX_DOCUMENT_MANAGER)
							{
								DevExpress.Web.ASPxComboBox cmbPPDateCriteria = (DevExpress.Web.ASPxComboBox)GrdRow.Cells[1].FindControl("cmbPPDateCriteria");
								if (cmbPPDateCriteria != null)
								{
									cmbPPDateCriteria.Visible = false;
								}

								DevExpress.Web.ASPxDateEdit DtPPDatePropVal = (DevExpress.Web.ASPxDateEdit)GrdRow.Cells[1].FindControl("DtPPDatePropValue");
								if (DtPPDatePropVal != null)
								{
									DtPPDatePropVal.Visible = false;
								}

								DevExpress.Web.ASPxComboBox CmbPPDatePropVal = (DevExpress.Web.ASPxComboBox)GrdRow.Cells[1].FindControl("CmbPPDatePropValue");
								if (CmbPPDatePropVal != null)
								{
									CmbPPDatePropVal.Visible = false;
								}

								DevExpress.Web.ASPxSpinEdit spnPPDatePropVal = (DevExpress.Web.ASPxSpinEdit)GrdRow.Cells[1].FindControl("spnPPDatePropVal");
								if (spnPPDatePropVal != null)
								{
									spnPPDatePropVal.Visible = false;
								}

								DevExpress.Web.ASPxLabel lblDatePropVal = (DevExpress.Web.ASPxLabel)GrdRow.Cells[1].FindControl("lblDatePropVal");
								if (lblDatePropVal != null)
								{
									lblDatePropVal.Visible = false;
								}
							}
						}

						if (((DataRowView)GrdRow.DataItem)["DATATYPE"].ToString().ToUpper(cl) == "USERGROUP")
						{
							ASPxComboBox TxtPropVal = (ASPxComboBox)GrdRow.Cells[1].FindControl("CmbPropValue");
							// getUserGroupProps, keyed by the row's DYNAMIC_TAGS, must return a
							// table whose first column is the text and second the value, and which
							// has the NAME and ID columns used below.
							DataTable dt = getUserGroupProps(((DataRowView)GrdRow.DataItem)["DYNAMIC_TAGS"].ToString());
							TxtPropVal.TextField = dt.Columns[0].ToString();
							TxtPropVal.ValueField = dt.Columns[1].ToString();
							TxtPropVal.DataSource = dt;
							TxtPropVal.DataBind();


							// The stored value is a display name; it is matched against NAME and
							// the matching ID is selected. A name with no match leaves the combo
							// without a selection.
							if (((DataRowView)GrdRow.DataItem)["PROPERTYVALUE"].ToString().Trim() != "")
							{
								DataRow[] selclause = dt.Select("NAME='" + ((DataRowView)GrdRow.DataItem)["PROPERTYVALUE"].ToString().Trim().Replace("'", "''") + "'");

								if (selclause.Length > 0)
								{

									TxtPropVal.Value = selclause[0]["ID"].ToString().Trim();
								}
							}
							else if (((DataRowView)GrdRow.DataItem)["DEFAULTVALUE"].ToString().Trim() != "")
							{
								DataRow[] selclause = dt.Select("NAME='" + ((DataRowView)GrdRow.DataItem)["DEFAULTVALUE"].ToString().Trim().Replace("'", "''") + "'");

								if (selclause.Length > 0)
								{

									TxtPropVal.Value = selclause[0]["ID"].ToString().Trim();
								}
							}

							TxtPropVal.Visible = true;
							TxtPropVal.DropDownStyle = DevExpress.Web.DropDownStyle.DropDownList;

							// Hide the date criteria controls when called from the eFax document manager
							if (((int)CalledFrom) == (int)WebGlobal.CalledFrom.EFAX_DOCUMENT_MANAGER)
							{
								DevExpress.Web.ASPxComboBox cmbPPDateCriteria = (DevExpress.Web.ASPxComboBox)GrdRow.Cells[1].FindControl("cmbPPDateCriteria");
								if (cmbPPDateCriteria != null)
								{
									cmbPPDateCriteria.Visible = false;
								}

								DevExpress.Web.ASPxDateEdit DtPPDatePropVal = (DevExpress.Web.ASPxDateEdit)GrdRow.Cells[1].FindControl("DtPPDatePropValue");
								if (DtPPDatePropVal != null)
								{
									DtPPDatePropVal.Visible = false;
								}

								DevExpress.Web.ASPxComboBox CmbPPDatePropVal = (DevExpress.Web.ASPxComboBox)GrdRow.Cells[1].FindControl("CmbPPDatePropValue");
								if (CmbPPDatePropVal != null)
								{
									CmbPPDatePropVal.Visible = false;
								}

								DevExpress.Web.ASPxSpinEdit spnPPDatePropVal = (DevExpress.Web.ASPxSpinEdit)GrdRow.Cells[1].FindControl("spnPPDatePropVal");
								if (spnPPDatePropVal != null)
								{
									spnPPDatePropVal.Visible = false;
								}

								DevExpress.Web.ASPxLabel lblDatePropVal = (DevExpress.Web.ASPxLabel)GrdRow.Cells[1].FindControl("lblDatePropVal");
								if (lblDatePropVal != null)
								{
									lblDatePropVal.Visible = false;
								}
							}
						}
					}

				}

					// EXTERNAL is not among the five types above, so this block runs instead of
					// them, never in addition. getExternalProps must return a data set holding a
					// table named after PropertyID; its first column is both text and value.
					if (((DataRowView)GrdRow.DataItem)["DATATYPE"].ToString().ToUpper(cl) == "EXTERNAL")
					{
						ASPxComboBox TxtPropVal = (ASPxComboBox)GrdRow.Cells[1].FindControl("CmbPropValue");
						DataSet ds1 = getExternalProps(PropertyID);
						TxtPropVal.TextField = ds1.Tables[PropertyID].Columns[0].ToString();
						TxtPropVal.ValueField = ds1.Tables[PropertyID].Columns[0].ToString();
						TxtPropVal.DataSource = ds1.Tables[PropertyID];
						TxtPropVal.DataBind();

						if (((DataRowView)GrdRow.DataItem)["PROPERTYVALUE"].ToString().Trim() != "")
						{
							TxtPropVal.Value = ((DataRowView)GrdRow.DataItem)["PROPERTYVALUE"].ToString().Trim();
						}

						if (TxtPropVal.JSProperties.ContainsKey("cp_values"))
						{
							TxtPropVal.JSProperties.Remove("cp_values");
						}
						TxtPropVal.JSProperties.Add("cp_values", prid.ToString());
						if (TxtPropVal.JSProperties.ContainsKey("cpPROPID"))
						{
							TxtPropVal.JSProperties.Remove("cpPROPID");
						}
						TxtPropVal.JSProperties.Add("cpPROPID", PropertyID);
						TxtPropVal.Visible = true;
						TxtPropVal.DropDownStyle = DevExpress.Web.DropDownStyle.DropDownList;

						// Hide the date criteria controls when called from the eFax document manager
						if (((int)CalledFrom) == (int)WebGlobal.CalledFrom.EFAX_DOCUMENT_MANAGER)
						{
							DevExpress.Web.ASPxComboBox cmbPPDateCriteria = (DevExpress.Web.ASPxComboBox)GrdRow.Cells[1].FindControl("cmbPPDateCriteria");
							if (cmbPPDateCriteria != null)
							{
								cmbPPDateCriteria.Visible = false;
							}

							DevExpress.Web.ASPxDateEdit DtPPDatePropVal = (DevExpress.Web.ASPxDateEdit)GrdRow.Cells[1].FindControl("DtPPDatePropValue");
							if (DtPPDatePropVal != null)
							{
								DtPPDatePropVal.Visible = false;
							}

							DevExpress.Web.ASPxComboBox CmbPPDatePropVal = (DevExpress.Web.ASPxComboBox)GrdRow.Cells[1].FindControl("CmbPPDatePropValue");
							if (CmbPPDatePropVal != null)
							{
								CmbPPDatePropVal.Visible = false;
							}

							DevExpress.Web.ASPxSpinEdit spnPPDatePropVal = (DevExpress.Web.ASPxSpinEdit)GrdRow.Cells[1].FindControl("spnPPDatePropVal");
							if (spnPPDatePropVal != null)
							{
								spnPPDatePropVal.Visible = false;
							}

							DevExpress.Web.ASPxLabel lblDatePropVal = (DevExpress.Web.ASPxLabel)GrdRow.Cells[1].FindControl("lblDatePropVal");
							if (lblDatePropVal != null)
							{
								lblDatePropVal.Visible = false;
							}
						}
					}
			}
			catch (Exception ex)
			{
				// Any failure stops configuring the row part-way and is handed to
				// Common.Error_Display instead of propagating to the grid.
				Common.Error_Display(ex);
			}
		}
	}
}
