/*
 * Pushes a property's new value into the other properties whose lookup queries depend on it,
 * working on in-memory DataTables. Each rule row in dtExt_prop has three fields: DEPENDENTON lists
 * trigger property IDs, QUERY is a SQL template with {ID} placeholders, and PROPERTYIDS lists the
 * properties its result columns feed. Both methods fill the placeholders from the passed value or
 * from dtProp and run the query through the GETVALUES stored procedure. They then write results
 * into dtProp and call themselves again for each property they changed. The ArrayList passed by
 * ref is shared across the whole recursion and records which properties are already filled.
 * FillDepenPropVal also keeps one lookup table per property in the DataSet passed as dslkp.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;

namespace EvlaVia
{

    public partial class ClsProfile : IDisposable
    {
        /// <summary>
        /// ProfileSearch and Scanning both have the value 0, so they compare equal and cannot be
        /// told apart once stored.
        /// </summary>
        public enum eCalledFrom
        {
            ProfileSearch = 0,
            Scanning = 0,
            others = 1,
        }

        /// <summary>
        /// For the property STRPROPID with value proval, fills each property that depends on it in
        /// dtProp with one default value. That value is taken from the first row of the dependency
        /// query. It recurses for every property it changes and adds each filled ID to
        /// arrpropfilled_live. Unlike FillDepenPropVal, it keeps no lookup lists. A value already
        /// set is kept when it still appears among the query results. Errors are shown through
        /// Common.Error_Display and not rethrown.
        /// </summary>
        public void FillDependProVal_LIVE(string STRPROPID, string proval, ref System.Collections.ArrayList arrpropfilled_live, ref System.Data.DataTable dtExt_prop, ref System.Data.DataTable dtProp)
        {
            // One connection serves the whole call, including the scalar name lookups; each
            // recursive call opens its own.
            DBOperation.clsSQLDBOperation objDb = new DBOperation.clsSQLDBOperation(Common.GetConnStr());
            try
            {
                objDb.OpenConnection();
                // LIKE is a substring match, so "P1" also selects rules that depend on "P10". The
                // exact ID check happens when DEPENDENTON is split below.
                foreach (System.Data.DataRow row in dtExt_prop.Select("DEPENDENTON LIKE '%" + STRPROPID + "%'"))
                {
                    // Once STRPROPID is in arrpropfilled_live, the remaining rules for it are
                    // skipped.
                    if (row["DEPENDENTON"].ToString().Contains(STRPROPID) & !(arrpropfilled_live.Contains(STRPROPID)))
                    {
                        var ss = row["DEPENDENTON"].ToString().Split(',');
                        var query = row["QUERY"].ToString();
                        foreach (string iss in ss)
                        {
                            // The trigger's own placeholder takes proval. When proval is empty it
                            // falls through and uses the value stored in dtProp. Example: with
                            // DEPENDENTON "P1,P2", QUERY "...A='{P1}' AND B='{P2}'" and proval "x"
                            // for P1, {P1} becomes x and {P2} becomes P2's PropertyValue. Quotes
                            // are doubled first.
                            if ((iss == STRPROPID) & !(proval == string.Empty))
                            {
                                var proval_1 = proval;
                                query = query.Replace("{" + iss + "}", proval_1.Replace("'", "''"));
                            }
                            else
                            {
                                // When a dependency has no row in dtProp, its placeholder stays in
                                // the query, and the brace check below then skips this rule.
                                var proVals = dtProp.Select("PROPERTYID='" + iss + "'");
                                if (proVals.Count() > 0)
                                {
                                    var proVal = proVals[0]["PropertyValue"].ToString(); ;
                                    query = query.Replace("{" + iss + "}", proVal.Replace("'", "''"));
                                }
                            }
                        }

                        System.Data.DataTable dt = new System.Data.DataTable();
                        // Position i in PROPERTYIDS matches column i of the query result, so the
                        // order of the IDs decides which column each property reads.
                        var ssarr = row["PROPERTYIDS"].ToString().Split(',');
                        // A leftover brace means some placeholder could not be filled, so the
                        // query is not run.
                        if (!query.Contains("{") && !query.Contains("}"))
                        {
                            for (int i = 0, loopTo = ssarr.Count() - 1; i <= loopTo; i++)
                            {
                                if (ssarr[i].ToString() != "")
                                {
                                    // The query runs only on the first pass. Later positions reuse
                                    // the same dt, so if the first ID is empty, dt stays empty and
                                    // no later property is filled.
                                    if (i == 0)
                                    {
                                        System.Collections.ArrayList fields = new System.Collections.ArrayList();
                                        System.Collections.ArrayList values = new System.Collections.ArrayList();
                                        fields.Add("QUERY");
                                        values.Add(query);
                                        // GETVALUES takes the built SQL text as its only
                                        // parameter, QUERY, and returns its result set.
                                        dt = objDb.storeProcedureDataTable("GETVALUES", fields, values, null);
                                        var propRow = dtProp.Select("PROPERTYID='" + ssarr[i] + "'");
                                        if (propRow.Count() > 0)
                                        {
                                            if (dt.Rows.Count > 0)
                                            {
                                                var dataType = propRow[0]["DATATYPE"].ToString();
                                                // An empty property takes the first result row's
                                                // value, unless the ID is among the live master
                                                // properties, in which case it stays empty.
                                                if (propRow[0]["PROPERTYVALUE"].ToString() == "")
                                                {
                                                    if (!(GetLiveMasterPropIDs(dtExt_prop, dtProp).Contains(ssarr[i].ToString())))
                                                    {
                                                        // USERGROUP results hold IDs. Those starting with
                                                        // "UR" are shown as the user's FULLNAME and those
                                                        // starting with "GR" as the GROUPNAME; any other ID
                                                        // leaves the value empty.
                                                        if (dataType.ToUpper(cl) == "USERGROUP")
                                                        {
                                                            var username = "";
                                                            if (dt.Rows[0][i].ToString().StartsWith("UR"))
                                                            {
                                                                username = objDb.cmdExecuteScalar("SELECT FULLNAME FROM USERMASTER WHERE USERID='" + dt.Rows[0][i].ToString().Replace("'", "''") + "'", false).ToString();
                                                            }
                                                            else if (dt.Rows[0][i].ToString().StartsWith("GR"))
                                                            {
                                                                username = objDb.cmdExecuteScalar("SELECT GROUPNAME FROM GROUPMASTER WHERE GROUPID='" + dt.Rows[0][i].ToString().Replace("'", "''") + "'", false).ToString();
                                                            }
                                                            propRow[0]["PROPERTYVALUE"] = username;
                                                        }
                                                        else
                                                            propRow[0]["PROPERTYVALUE"] = dt.Rows[0][i].ToString();
                                                    }
                                                    else
                                                        propRow[0]["PROPERTYVALUE"] = "";
                                                }
                                                else
                                                {
                                                    // A value that is already set is kept only if it
                                                    // occurs in the first result column. The DataTable
                                                    // filter built here is quoted for strings, wrapped
                                                    // in #...# (invariant culture) for dates, and left
                                                    // bare for other types. Example: CITY with value
                                                    // O'Neil gives CITY= 'O''Neil'.
                                                    var colname = dt.Columns[0].ColumnName;
                                                    string cond;
                                                    if (dt.Columns[0].DataType == Type.GetType("System.String"))
                                                    {
                                                        cond = colname + "= '" + propRow[0]["PROPERTYVALUE"].ToString().Replace("'", "''") + "'";
                                                    }
                                                    else if (dt.Columns[0].DataType == Type.GetType("System.DateTime"))
                                                    {
                                                        cond = colname + "= #" + Convert.ToDateTime(propRow[0]["PROPERTYVALUE"]).ToString(System.Globalization.CultureInfo.InvariantCulture) + "#";
                                                    }
                                                    else
                                                    {
                                                        cond = colname + "=" + propRow[0]["PROPERTYVALUE"].ToString();
                                                    }
                                                    // No match means the stored value is not among the
                                                    // current choices, so it is replaced by the first
                                                    // row's value.
                                                    if (dt.Select(cond).Count() == 0)
                                                    {
                                                        if (dataType.ToUpper(cl) == "USERGROUP")
                                                        {
                                                            var username = "";
                                                            if (dt.Rows[0][i].ToString().StartsWith("UR"))
                                                            {
                                                                username = objDb.cmdExecuteScalar("SELECT FULLNAME FROM USERMASTER WHERE USERID='" + dt.Rows[0][i].ToString().Replace("'", "''") + "'", false).ToString();
                                                            }
                                                            else if (dt.Rows[0][i].ToString().StartsWith("GR"))
                                                            {
                                                                username = objDb.cmdExecuteScalar("SELECT GROUPNAME FROM GROUPMASTER WHERE GROUPID='" + dt.Rows[0][i].ToString().Replace("'", "''") + "'", false).ToString();
                                                            }
                                                            propRow[0]["PROPERTYVALUE"] = username;
                                                        }
                                                        else
                                                            propRow[0]["PROPERTYVALUE"] = dt.Rows[0][i].ToString();
                                                    }
                                                }

                                                // Recursing on the trigger itself is skipped.
                                                // Otherwise the change spreads down to properties
                                                // that depend on this one.
                                                if ((STRPROPID != ssarr[0].ToString()))
                                                {
                                                    FillDependProVal_LIVE(ssarr[i].ToString(), propRow[0]["PROPERTYVALUE"].ToString(), ref arrpropfilled_live, ref dtExt_prop, ref dtProp);
                                                }
                                                // Recorded after the recursion, so the nested call
                                                // can still process rules for this ID.
                                                arrpropfilled_live.Add(ssarr[i]);
                                            }
                                            // Commits the edits on dtProp so later Select calls
                                            // and the caller see unmodified rows.
                                            dtProp.AcceptChanges();
                                        }
                                    }
                                    else if (dt.Rows.Count > 0)
                                    {
                                        // For later positions the same rules apply, but the check
                                        // below reads column i instead of column 0.
                                        var propRow = dtProp.Select("PROPERTYID='" + ssarr[i].ToString() + "'");
                                        if (propRow.Count() > 0)
                                        {
                                            var dataType = propRow[0]["DATATYPE"].ToString();
                                            if (propRow[0]["PROPERTYVALUE"].ToString() == "")
                                            {
                                                if (!(GetLiveMasterPropIDs(dtExt_prop, dtProp).Contains(ssarr[i].ToString())))
                                                {
                                                    if (dataType.ToUpper(cl) == "USERGROUP")
                                                    {
                                                        var username = "";
                                                        if (dt.Rows[0][i].ToString().StartsWith("UR"))
                                                        {
                                                            username = objDb.cmdExecuteScalar("SELECT FULLNAME FROM USERMASTER WHERE USERID='" + dt.Rows[0][i].ToString().Replace("'", "''") + "'", false).ToString();
                                                        }
                                                        else if (dt.Rows[0][i].ToString().StartsWith("GR"))
                                                        {
                                                            username = objDb.cmdExecuteScalar("SELECT GROUPNAME FROM GROUPMASTER WHERE GROUPID='" + dt.Rows[0][i].ToString().Replace("'", "''") + "'", false).ToString();
                                                        }
                                                        propRow[0]["PROPERTYVALUE"] = username;
                                                    }
                                                    else
                                                        propRow[0]["PROPERTYVALUE"] = dt.Rows[0][i].ToString();
                                                }
                                                else
                                                    propRow[0]["PROPERTYVALUE"] = "";
                                            }
                                            else
                                            {
                                                var colname = dt.Columns[i].ColumnName;
                                                string cond;
                                                if (dt.Columns[i].DataType == Type.GetType("System.String"))
                                                {
                                                    cond = colname + "= '" + propRow[0]["PROPERTYVALUE"].ToString().Replace("'", "''") + "'";
                                                }
                                                else if (dt.Columns[i].DataType == Type.GetType("System.DateTime"))
                                                {
                                                    cond = colname + "= #" + Convert.ToDateTime(propRow[0]["PROPERTYVALUE"]).ToString(System.Globalization.CultureInfo.InvariantCulture) + "#";
                                                }
                                                else
                                                {
                                                    cond = colname + "= " + propRow[0]["PROPERTYVALUE"].ToString();
                                                }

                                                if (dt.Select(cond).Count() == 0)
                                                {
                                                    if (dataType.ToUpper(cl) == "USERGROUP")
                                                    {
                                                        var username = "";
                                                        if (dt.Rows[0][i].ToString().StartsWith("UR"))
                                                        {
                                                            username = objDb.cmdExecuteScalar("SELECT FULLNAME FROM USERMASTER WHERE USERID='" + dt.Rows[0][i].ToString().Replace("'", "''") + "'", false).ToString();
                                                        }
                                                        else if (dt.Rows[0][i].ToString().StartsWith("GR"))
                                                        {
                                                            username = objDb.cmdExecuteScalar("SELECT GROUPNAME FROM GROUPMASTER WHERE GROUPID='" + dt.Rows[0][i].ToString().Replace("'", "''") + "'", false).ToString();
                                                        }
                                                        propRow[0]["PROPERTYVALUE"] = username;
                                                    }
                                                    else
                                                        propRow[0]["PROPERTYVALUE"] = dt.Rows[0][i].ToString();
                                                }
                                            }

                                            // Unlike the first-position check, this compares with
                                            // ssarr[i] rather than ssarr[0].
                                            if ((STRPROPID != ssarr[i].ToString()))
                                            {
                                                FillDependProVal_LIVE(ssarr[i].ToString(), propRow[0]["PROPERTYVALUE"].ToString(), ref arrpropfilled_live, ref dtExt_prop, ref dtProp);
                                            }
                                            arrpropfilled_live.Add(ssarr[i]);
                                        }
                                        dtProp.AcceptChanges();
                                    }
                                }
                            }
                        }
                        // Each rule builds its own result table, which is disposed before the next
                        // rule.
                        dt.Dispose();
                    }
                }
            }
            catch (Exception EX)
            {
                // Failures are reported and swallowed; edits already made to dtProp before the
                // error remain.
                Common.Error_Display(EX);
            }
            finally
            {
                // Closes and disposes this call's connection whether or not an error occurred.
                objDb.closeConnection();
                objDb.Dispose();
            }
        }

        /// <summary>
        /// Like FillDependProVal_LIVE, but it also rebuilds a lookup table in dslkp for every
        /// dependent property, named after that property's ID. A dependent is auto-selected only
        /// when its list holds exactly one row. Otherwise it is cleared. When the query cannot run
        /// and proval is empty, each dependent is reset to a single blank row.
        /// </summary>
        public void FillDepenPropVal(string STRPROPID, string proval, ref System.Collections.ArrayList arrpropfilled, ref System.Data.DataTable dtExt_prop, ref System.Data.DataTable dtProp, ref System.Data.DataSet dslkp)
        {

            DBOperation.clsSQLDBOperation objDb = new DBOperation.clsSQLDBOperation(Common.GetConnStr());
            try
            {
                objDb.OpenConnection();
                foreach (System.Data.DataRow row in dtExt_prop.Select("DEPENDENTON LIKE '%" + STRPROPID + "%'"))
                {
                    if (row["DEPENDENTON"].ToString().Contains(STRPROPID) & !(arrpropfilled.Contains(STRPROPID)))
                    {
                        var ss = row["DEPENDENTON"].ToString().Split(',');
                        var query = row["QUERY"].ToString();
                        foreach (string iss in ss)
                        {
                            // proval is a display value. For USERGROUP and STATIC properties it is
                            // converted back to a stored ID before it goes into the query.
                            if ((iss == STRPROPID) & !(proval == string.Empty))
                            {
                                var proval_1 = proval;
                                var propvaldt = dtProp.Select("PROPERTYID='" + STRPROPID.ToString() + "'");
                                if (propvaldt.Length > 0)
                                {
                                    var typ = propvaldt[0]["DATATYPE"].ToString();
                                    // A full name is looked up first among users and then among
                                    // groups. The group lookup runs when the user lookup yields
                                    // "-1" or an empty string. Each lookup uses a separate
                                    // short-lived connection.
                                    if (typ.ToUpper(cl) == "USERGROUP")
                                    {
                                        DBOperation.clsSQLDBOperation objDbLkp = new DBOperation.clsSQLDBOperation(Common.GetConnStr());
                                        proval_1 = objDbLkp.cmdExecuteScalar("SELECT USERID FROM USERMASTER WHERE FULLNAME='" + (proval ?? "").Replace("'", "''") + "'", false).ToString();
                                        if (proval_1 == "-1" || proval_1 == "")
                                            proval_1 = objDbLkp.cmdExecuteScalar("SELECT GROUPID FROM GROUPMASTER WHERE GROUPNAME='" + (proval ?? "").Replace("'", "''") + "'", false).ToString();
                                        objDbLkp.closeConnection();
                                        objDbLkp.Dispose();
                                    }
                                    else if (typ.ToUpper(cl) == "STATIC")
                                    {
                                        DBOperation.clsSQLDBOperation objDbLkp = new DBOperation.clsSQLDBOperation(Common.GetConnStr());
                                        proval_1 = objDbLkp.cmdExecuteScalar("SELECT propertyvalue FROM PROPERTYVALUE WHERE PID='" + (proval ?? "").Replace("'", "''") + "'", false).ToString();
                                        objDbLkp.closeConnection();
                                        objDbLkp.Dispose();
                                    }
                                }
                                // If the DATATYPE is neither USERGROUP nor STATIC, or the property
                                // has no dtProp row, proval goes in unchanged.
                                query = query.Replace("{" + iss + "}", proval_1.Replace("'", "''"));
                            }
                            else
                            {
                                var proVals = dtProp.Select("PROPERTYID='" + iss + "'");
                                if (proVals.Count() > 0)
                                {
                                    var proVal = proVals[0]["PropertyValue"].ToString();
                                    query = query.Replace("{" + iss + "}", proVal.Replace("'", "''"));

                                }
                            }
                        }

                        // Column i of the result feeds the property at PROPERTYIDS position i.
                        var ssarr = row["PROPERTYIDS"].ToString().Split(',');
                        if (!query.Contains("{") && !query.Contains("}"))
                        {
                            for (int i = 0, loopTo = ssarr.Count() - 1; i <= loopTo; i++)
                            {
                                if (i == 0)
                                {
                                    // The first property runs the query. Its result replaces any
                                    // table of the same name in dslkp, so the lists are rebuilt on
                                    // each change.
                                    System.Collections.ArrayList qryKeys = null;
                                    System.Collections.ArrayList qryValues = null;
                                    qryKeys = new System.Collections.ArrayList();
                                    qryValues = new System.Collections.ArrayList();
                                    qryKeys.Add("QUERY");
                                    qryValues.Add(query);
                                    System.Data.DataTable dt = new System.Data.DataTable(ssarr[0]);
                                    dt = objDb.storeProcedureDataTable("GETVALUES", qryKeys, qryValues, null);
                                    dt.TableName = ssarr[0];
                                    if (dslkp.Tables.Contains(ssarr[0]))
                                    {
                                        dslkp.Tables.Remove(ssarr[0]);
                                        dslkp.AcceptChanges();
                                    }
                                    dslkp.Tables.Add(dt);
                                    dslkp.AcceptChanges();
                                    var propRow = dtProp.Select("PROPERTYID='" + ssarr[0] + "'");
                                    if (propRow.Count() > 0)
                                    {
                                        var typ = propRow[0]["DATATYPE"].ToString();
                                        // Dates in column 0 are rewritten as short date strings.
                                        // Values that ConvertISODate turns into 1/1/0001 are left
                                        // as they were.
                                        if (typ.ToUpper() == "DATE")
                                        {
                                            foreach (DataRow drow in dslkp.Tables[ssarr[0]].Rows)
                                            {
                                                var date = ConvertISODate(drow[0].ToString());
                                                if (date != new DateTime(1, 1, 1))
                                                    drow[0] = date.Date.ToShortDateString();
                                            }
                                        }


                                        // Stored IDs are replaced by display names, and rows that
                                        // start with neither UR nor GR become empty strings. The
                                        // stored value in dtProp is therefore the name, which is
                                        // why the reverse lookup exists above.
                                        if (typ.ToUpper(cl) == "USERGROUP")
                                        {
                                            foreach (DataRow drow in dslkp.Tables[ssarr[0]].Rows)
                                            {
                                                var username = "";
                                                if (drow[0].ToString().StartsWith("UR"))
                                                {
                                                    username = objDb.cmdExecuteScalar("SELECT FULLNAME FROM USERMASTER WHERE USERID='" + drow[0].ToString().Replace("'", "''") + "'", false).ToString();
                                                }
                                                else if (drow[0].ToString().StartsWith("GR"))
                                                {
                                                    username = objDb.cmdExecuteScalar("SELECT GROUPNAME FROM GROUPMASTER WHERE GROUPID='" + drow[0].ToString().Replace("'", "''") + "'", false).ToString();
                                                }
                                                drow[0] = username;
                                            }

                                        }
                                        // A single choice is selected and spread further. None, or
                                        // several, clears the value and spreads the empty value,
                                        // so properties downstream are reset.
                                        if (dslkp.Tables[ssarr[0]].Rows.Count == 1)
                                        {
                                            propRow[0]["PROPERTYVALUE"] = dslkp.Tables[ssarr[0]].Rows[0][0];
                                            if ((STRPROPID != ssarr[0].ToString()))
                                            {
                                                FillDepenPropVal(ssarr[0].ToString(), dslkp.Tables[ssarr[0]].Rows[0][0].ToString(), ref arrpropfilled, ref dtExt_prop, ref dtProp, ref dslkp);
                                            }
                                            arrpropfilled.Add(ssarr[0]);
                                        }
                                        else if (dslkp.Tables[ssarr[0]].Rows.Count == 0 || dslkp.Tables[ssarr[0]].Rows.Count > 1)
                                        {
                                            propRow[0]["PROPERTYVALUE"] = "";
                                            if ((STRPROPID != ssarr[0].ToString()))
                                            {
                                                FillDepenPropVal(ssarr[0].ToString(), "", ref arrpropfilled, ref dtExt_prop, ref dtProp, ref dslkp);
                                            }
                                            arrpropfilled.Add(ssarr[0]);
                                        }
                                    }
                                }
                                else
                                {
                                    // Later properties get a copy of the first property's result
                                    // and read column i of it. Column 0 of the copy has already
                                    // been converted above.
                                    System.Data.DataTable dt = new System.Data.DataTable(ssarr[i]);
                                    dt = dslkp.Tables[ssarr[0]].Copy();
                                    dt.TableName = ssarr[i];
                                    if (dslkp.Tables.Contains(ssarr[i]))
                                    {
                                        dslkp.Tables.Remove(ssarr[i]);
                                        dslkp.AcceptChanges();
                                    }
                                    dslkp.Tables.Add(dt);
                                    dslkp.AcceptChanges();

                                    var propRow = dtProp.Select("PROPERTYID='" + ssarr[i] + "'");
                                    if (propRow.Count() > 0)
                                    {
                                        var typ = propRow[0]["DATATYPE"].ToString();
                                        if (typ.ToUpper() == "DATE")
                                        {
                                            foreach (DataRow drow in dslkp.Tables[ssarr[i]].Rows)
                                            {
                                                // Same date and name conversion as the first
                                                // property, applied to column i.
                                                var date = ConvertISODate(drow[i].ToString());
                                                if (date != new DateTime(1, 1, 1))
                                                    drow[i] = date.Date.ToShortDateString();
                                            }
                                        }

                                        if (typ.ToUpper(cl) == "USERGROUP")
                                        {
                                            foreach (DataRow drow in dslkp.Tables[ssarr[i]].Rows)
                                            {
                                                var username = "";
                                                if (drow[i].ToString().StartsWith("UR"))
                                                {
                                                    username = objDb.cmdExecuteScalar("SELECT FULLNAME FROM USERMASTER WHERE USERID='" + drow[i].ToString().Replace("'", "''") + "'", false).ToString();
                                                }
                                                else if (drow[i].ToString().StartsWith("GR"))
                                                {
                                                    username = objDb.cmdExecuteScalar("SELECT GROUPNAME FROM GROUPMASTER WHERE GROUPID='" + drow[i].ToString().Replace("'", "''") + "'", false).ToString();
                                                }
                                                drow[i] = username;
                                            }

                                        }
                                        // With more than one row, the current value of a later
                                        // property is left unchanged. The first property is
                                        // cleared in that case.
                                        if (dslkp.Tables[ssarr[i].ToString()].Rows.Count == 1)
                                        {
                                            propRow[0]["PROPERTYVALUE"] = dslkp.Tables[ssarr[i]].Rows[0][i];
                                            if ((STRPROPID != ssarr[i].ToString()))
                                            {
                                                FillDepenPropVal(ssarr[i], dslkp.Tables[ssarr[i]].Rows[0][i].ToString(), ref arrpropfilled, ref dtExt_prop, ref dtProp, ref dslkp);
                                            }
                                            arrpropfilled.Add(ssarr[i]);
                                        }
                                        else if (dslkp.Tables[ssarr[i].ToString()].Rows.Count == 0)
                                        {
                                            propRow[0]["PROPERTYVALUE"] = "";
                                            if ((STRPROPID != ssarr[i].ToString()))
                                            {
                                                FillDepenPropVal(ssarr[i].ToString(), "", ref arrpropfilled, ref dtExt_prop, ref dtProp, ref dslkp);
                                            }
                                            arrpropfilled.Add(ssarr[i]);
                                        }
                                    }
                                }
                            }
                            // Puts the trigger's own value back to proval, since it may have been
                            // overwritten when it also appears in PROPERTYIDS. Nothing changes if
                            // the ID matches zero or several rows.
                            var dsarr = dtProp.Select("PROPERTYID='" + STRPROPID + "'");
                            if (dsarr.Count() == 1)
                                dsarr[0]["PROPERTYVALUE"] = proval;
                        }
                        else if (proval == "")
                        {
                            // An unresolved query with an empty trigger value clears every listed
                            // property instead of querying.
                            for (int i = 0, loopTo1 = ssarr.Count() - 1; i <= loopTo1; i++)
                            {
                                if (ssarr[i].ToString() != "")
                                {
                                    var propRow = dtProp.Select("PROPERTYID='" + ssarr[i] + "'");
                                    if (propRow.Count() == 1)
                                    {
                                        // The value is set to null rather than an empty string.
                                        propRow[0]["PROPERTYVALUE"] = null;
                                        // A missing lookup table is created with two generic
                                        // columns, P1 and P2, so the reset below has a table to
                                        // work on.
                                        if (!dslkp.Tables.Contains(ssarr[i].ToString()))
                                        {
                                            DataTable tbl = new DataTable(ssarr[i]);
                                            DataColumn[] cols = { new DataColumn("P1"), new DataColumn("P2") };
                                            tbl.Columns.AddRange(cols);
                                            dslkp.Tables.Add(tbl);
                                        }
                                        dslkp.Tables[ssarr[i]].Rows.Clear();
                                        // The table is emptied and left with one all-null row at
                                        // position 0, so the list still has a single blank entry.
                                        var firstrow = dslkp.Tables[ssarr[i]].NewRow();
                                        foreach (DataColumn coln in dslkp.Tables[ssarr[i]].Columns)
                                            firstrow[coln] = null;
                                        dslkp.Tables[ssarr[i]].Rows.InsertAt(firstrow, 0);
                                        dslkp.Tables[ssarr[i]].AcceptChanges();

                                    }
                                }
                            }
                        }
                    }
                }
            }
            catch (Exception EX)
            {
                // Exceptions are shown and not rethrown. Lookup tables and values already changed
                // stay as they are.
                Common.Error_Display(EX);
            }
            finally
            {
                objDb.closeConnection();
                objDb.Dispose();
            }
        }
    }
}
