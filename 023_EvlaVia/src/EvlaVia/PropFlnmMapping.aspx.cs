/*
 * Edits, in a popup page, the mappings of one profile for file name, description, notes, base
 * location and dynamic location. Each mapping is one row of the DataTable in Session["dtprofMap"],
 * keyed by its MAPPEDTO value. On first load, Generatemenus lists the index properties from
 * Session["dtAsgnProp"] as <<NAME>> tokens, and fillmappings copies the stored rows into the
 * controls. A save postback validates the locations, turns typed tokens into property IDs with
 * Convert_Propname_ID, then inserts, updates or removes rows in the session table and closes the
 * window through client script. IsCabinetRestricted and CheckMandatoryField decide whether a
 * dynamic location is required and whether it is acceptable.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Data;
using System.IO;
using System.Linq;
using System.Security.Principal;

namespace EvlaVia
{
    public partial class PropFlnmMapping : System.Web.UI.Page
    {
        protected void Page_Load(object sender, EventArgs e)
        {
            try
            {
                // Every request, whether a first load or a postback, passes the login check before
                // any control is read or filled.
                Common.CheckUserLogin(false);
                if ((!IsPostBack))
                {
                    // For profile PF0001 both location controls are disabled on the client; the
                    // rest of the page works the same for it.
                    if (Request["ID"].Trim() == "PF0001")
                    {
                        btnBaseLocation.ClientEnabled = false;
                        txtDynLocation.ClientEnabled = false;
                    }
                    // Both steps run only on the first request, so postbacks below read the
                    // controls as the user left them.
                    Generatemenus();
                    String res = fillmappings();
                    // Page_Load treats any value other than OK as message text and shows it with
                    // the client error dialog, keeping whatever fillmappings filled before it
                    // stopped.
                    if (res != "OK")
                    {
                        System.Web.UI.ScriptManager.RegisterStartupScript(this, this.GetType(), "", "window.showerrormessage('" + res + "');", true);
                        return;
                    }
                }
                else
                {
                    // The client raises postbacks with an event argument. SAVE_PROFILEMAPPING
                    // saves the mapping and BASLOCUPDATED only refreshes the base location label.
                    // Contains is used, so the keyword may be surrounded by other text.
                    if (Request[postEventArgumentID].Contains("SAVE_PROFILEMAPPING"))
                    {
                        // The table is edited in place and written back at the end. If the session
                        // holds no table, the first use throws and the request ends in
                        // Error_Display.
                        var dt = (DataTable)Session["dtprofMap"];
                        string profileid = Request["ID"].Trim();
                        // A dynamic location without a base location is refused with DP003, and
                        // nothing in the table changes.
                        if (btnBaseLocation.Text.Trim() == "" && txtDynLocation.Text.Trim() != "")
                        {
                            System.Web.UI.ScriptManager.RegisterClientScriptBlock(btnSave, this.GetType(), "", "window.showerrormessage('" + Resources.messages.DP003 + "')", true);
                            return;
                        }
                        // An empty table means this profile has no stored mappings, so one new row
                        // is added per filled field. Otherwise the existing rows are removed,
                        // updated or added one MAPPEDTO value at a time.
                        if (dt.Rows.Count == 0)
                        {
                            // A base location in a restricted cabinet needs a dynamic location
                            // (DP002 if it is blank) that holds a date variable or a required
                            // property (DP001 otherwise). This branch passes the raw hidden value
                            // to IsCabinetRestricted, while the update branch passes the file-name
                            // part of the resolved path.
                            if (btnBaseLocation.Text.Trim() != "" && IsCabinetRestricted(hdnBaseLoc.Get("BASLOC").ToString()))
                            {
                                if (txtDynLocation.Text.Trim() == "")
                                {
                                    System.Web.UI.ScriptManager.RegisterClientScriptBlock(btnSave, this.GetType(), "", "window.showerrormessage('" + Resources.messages.DP002 + "')", true);
                                    return;
                                }
                                else if (CheckMandatoryField(txtDynLocation.Text) == false)
                                {
                                    System.Web.UI.ScriptManager.RegisterClientScriptBlock(btnSave, this.GetType(), "", "window.showerrormessage('" + Resources.messages.DP001 + "')", true);
                                    return;
                                }
                            }
                            // Each field gets a row only when its memo has text; an empty field
                            // leaves no row.
                            if (memoflnm.Text.Trim() != "")
                            {
                                var i = dt.NewRow();
                                // New rows get MAPID -1. fillmappings orders by MAPID and takes
                                // the first row, so a -1 row sorts ahead of any row with a larger
                                // MAPID.
                                i["MAPID"] = "-1";
                                i["PROFILEID"] = profileid;
                                i["MAPPEDTO"] = "FLNAME";
                                // FORMAT holds the text with known <<NAME>> tokens replaced by
                                // property IDs. FORMATNAME keeps the text as typed, which is what
                                // fillmappings shows again.
                                string newname = Convert_Propname_ID(memoflnm.Text.Trim());
                                i["FORMAT"] = newname;
                                i["FORMATNAME"] = memoflnm.Text.Trim();
                                // LOCKED is taken from the checkbox as is here, and fillmappings
                                // shows the checkbox ticked when LOCKED is True.
                                i["LOCKED"] = chkFlnm.Checked;
                                dt.Rows.Add(i);
                            }
                            if (memofldesc.Text.Trim() != "")
                            {
                                var i = dt.NewRow();
                                i["MAPID"] = "-1";
                                i["PROFILEID"] = profileid;
                                i["MAPPEDTO"] = "FLDESC";
                                i["FORMATNAME"] = memofldesc.Text.Trim();
                                string newname = Convert_Propname_ID(memofldesc.Text.Trim());
                                i["FORMAT"] = newname;
                                i["LOCKED"] = chkFlds.Checked;
                                dt.Rows.Add(i);
                            }
                            if (memoDocNotes.Text.Trim() != "")
                            {
                                var i = dt.NewRow();
                                i["MAPID"] = "-1";
                                i["PROFILEID"] = profileid;
                                i["MAPPEDTO"] = "FLNOTE";
                                i["FORMATNAME"] = memoDocNotes.Text.Trim();
                                string newname = Convert_Propname_ID(memoDocNotes.Text.Trim());
                                i["FORMAT"] = newname;
                                i["LOCKED"] = chkdocnotes.Checked;

                                dt.Rows.Add(i);
                            }
                            // The row is added only if the button shows text, but the stored value
                            // comes from the hidden field, not from the button text.
                            if (btnBaseLocation.Text.Trim() != "")
                            {
                                var i = dt.NewRow();
                                i["MAPID"] = "-1";
                                i["PROFILEID"] = profileid;
                                i["MAPPEDTO"] = "BASLOC";

                                // GetAbsolutePath returns a string split on '>'. The part before
                                // it is stored as FORMAT, which fillmappings later reads back
                                // through Path.GetFileName, and the part after it is the display
                                // FORMATNAME. A result without '>' makes the [1] index throw,
                                // which ends in Error_Display.
                                string strloc = Common.GetAbsolutePath(hdnBaseLoc.Get("BASLOC").ToString().Trim(), "N");

                                i["FORMATNAME"] = strloc.Split('>')[1];
                                i["FORMAT"] = strloc.Split('>')[0];
                                // Location rows are always stored with LOCKED true, because no
                                // checkbox exists for them.
                                i["LOCKED"] = true;
                                dt.Rows.Add(i);
                            }
                            if (txtDynLocation.Text.Trim() != "")
                            {
                                var i = dt.NewRow();
                                i["MAPID"] = "-1";
                                i["PROFILEID"] = profileid;
                                i["MAPPEDTO"] = "DYNLOC";
                                var newname = Convert_Propname_ID(txtDynLocation.Text.Trim());
                                i["FORMATNAME"] = txtDynLocation.Text;
                                i["FORMAT"] = newname;
                                i["LOCKED"] = true;
                                dt.Rows.Add(i);
                            }
                            // AcceptChanges commits the added rows, so their RowState reads
                            // Unchanged before the table goes back to session.
                            dt.AcceptChanges();
                            Session["dtprofMap"] = dt;
                        }
                        else
                        {
                            // If a BASLOC row exists, it is updated only when the hidden field
                            // holds a value. Otherwise a new row is added if the button shows
                            // text.
                            var dr = dt.Select("MAPPEDTO='BASLOC'");
                            if (dr.Count() > 0)
                            {
                                string strloc = hdnBaseLoc.Get("BASLOC").ToString();
                                // An empty hidden value leaves the stored base location as it is.
                                // The row is removed further down only if the button text is
                                // empty.
                                if (strloc != "")
                                {
                                    // Only the segment after the last backslash is resolved; for
                                    // example, a hidden value of A\B\42 resolves 42.
                                    if (strloc.Contains(@"\"))
                                    {
                                        strloc = strloc.Substring(strloc.LastIndexOf(@"\") + 1);
                                    }

                                    strloc = Common.GetAbsolutePath(strloc.Trim(), "N");
                                    // The restriction check takes the file name of the part before
                                    // '>'; for example, X\Y\C1 gives C1.
                                    if (IsCabinetRestricted(Path.GetFileName(strloc.Split('>')[0])))
                                    {
                                        if (txtDynLocation.Text.Trim() == "")
                                        {
                                            System.Web.UI.ScriptManager.RegisterClientScriptBlock(btnSave, this.GetType(), "", "window.showerrormessage('" + Resources.messages.DP002 + "')", true);
                                            return;
                                        }
                                        else if (CheckMandatoryField(txtDynLocation.Text) == false)
                                        {
                                            System.Web.UI.ScriptManager.RegisterClientScriptBlock(btnSave, this.GetType(), "", "window.showerrormessage('" + Resources.messages.DP001 + "')", true);
                                            return;
                                        }
                                    }
                                    // Only the path parts and LOCKED change; the row keeps its
                                    // MAPID and PROFILEID.
                                    dr[0]["FORMATNAME"] = strloc.Split('>')[1];
                                    dr[0]["FORMAT"] = strloc.Split('>')[0];
                                    dr[0]["LOCKED"] = true;
                                }

                            }
                            else
                            {
                                if (this.btnBaseLocation.Text.Trim() != "")
                                {
                                    var i = dt.NewRow();
                                    i["MAPID"] = "-1";
                                    i["PROFILEID"] = profileid;
                                    i["MAPPEDTO"] = "BASLOC";

                                    // Before the new row is added, the same backslash trimming and
                                    // restriction checks as in the update path above apply here.
                                    string strloc = hdnBaseLoc.Get("BASLOC").ToString();
                                    if (strloc.Contains(@"\"))
                                    {
                                        strloc = strloc.Substring(strloc.LastIndexOf(@"\") + 1);
                                    }
                                    strloc = Common.GetAbsolutePath(strloc.Trim(), "N");
                                    if (IsCabinetRestricted(Path.GetFileName(strloc.Split('>')[0])))
                                    {
                                        if (txtDynLocation.Text.Trim() == "")
                                        {
                                            System.Web.UI.ScriptManager.RegisterClientScriptBlock(btnSave, this.GetType(), "", "window.showerrormessage('" + Resources.messages.DP002 + "')", true);
                                            return;
                                        }
                                        else if (CheckMandatoryField(txtDynLocation.Text) == false)
                                        {
                                            System.Web.UI.ScriptManager.RegisterClientScriptBlock(btnSave, this.GetType(), "", "window.showerrormessage('" + Resources.messages.DP001 + "')", true);
                                            return;
                                        }
                                    }
                                    i["FORMATNAME"] = strloc.Split('>')[1];
                                    i["FORMAT"] = strloc.Split('>')[0];
                                    i["LOCKED"] = true;
                                    dt.Rows.Add(i);
                                }
                            }



                            // In this removal pass, a field left empty drops its first matching
                            // row. With one row per field, the update pass below therefore never
                            // writes blank text into a stored row.
                            if (memofldesc.Text.Trim() == "")
                            {
                                var drFLDESC = dt.Select("MAPPEDTO='FLDESC'");
                                if (drFLDESC.Length > 0)
                                {
                                    dt.Rows.Remove(drFLDESC[0]);
                                    dt.AcceptChanges();
                                }
                            }
                            if (memoDocNotes.Text.Trim() == "")
                            {
                                var drFLNOTE = dt.Select("MAPPEDTO='FLNOTE'");
                                if (drFLNOTE.Length > 0)
                                {
                                    dt.Rows.Remove(drFLNOTE[0]);
                                    dt.AcceptChanges();
                                }
                            }
                            if (memoflnm.Text.Trim() == "")
                            {
                                var drFLNAME = dt.Select("MAPPEDTO='FLNAME'");
                                if (drFLNAME.Length > 0)
                                {
                                    dt.Rows.Remove(drFLNAME[0]);
                                    dt.AcceptChanges();
                                }
                            }
                            if (txtDynLocation.Text.Trim() == "")
                            {
                                var drDYNLOC = dt.Select("MAPPEDTO='DYNLOC'");
                                if (drDYNLOC.Count() > 0)
                                {
                                    dt.Rows.Remove(drDYNLOC[0]);
                                    dt.AcceptChanges();
                                }
                            }

                            // Because of the DP003 check above, an empty base text here means the
                            // dynamic location is empty too, so both location rows are dropped.
                            if (btnBaseLocation.Text.Trim() == "")
                            {
                                var drBASLOC = dt.Select("MAPPEDTO='BASLOC'");
                                if (drBASLOC.Count() > 0)
                                {
                                    dt.Rows.Remove(drBASLOC[0]);
                                    dt.AcceptChanges();
                                }
                            }



                            // In this update pass, the first row of each field gets the current
                            // text, the converted FORMAT and the checkbox value. A field that has
                            // text but no row gets a new MAPID -1 row.
                            var drow = dt.Select("MAPPEDTO='FLDESC'");
                            if (drow.Length != 0)
                            {
                                drow[0]["FORMATNAME"] = memofldesc.Text.Trim();
                                string newname = Convert_Propname_ID(memofldesc.Text.Trim());
                                drow[0]["FORMAT"] = newname;
                                drow[0]["LOCKED"] = chkFlds.Checked;
                            }
                            else if (memofldesc.Text.Trim() != "")
                            {
                                var i = dt.NewRow();
                                i["MAPID"] = "-1";
                                i["PROFILEID"] = profileid;
                                i["MAPPEDTO"] = "FLDESC";
                                string newname = Convert_Propname_ID(memofldesc.Text.Trim());
                                i["FORMAT"] = newname;
                                i["FORMATNAME"] = memofldesc.Text.Trim();
                                i["LOCKED"] = chkFlds.Checked;
                                dt.Rows.Add(i);
                            }
                            drow = dt.Select("MAPPEDTO='FLNOTE'");
                            if (drow.Length != 0)
                            {
                                drow[0]["FORMATNAME"] = memoDocNotes.Text.Trim();
                                string newname = Convert_Propname_ID(memoDocNotes.Text.Trim());
                                drow[0]["FORMAT"] = newname;
                                drow[0]["LOCKED"] = chkdocnotes.Checked;
                            }
                            else if (memoDocNotes.Text.Trim() != "")
                            {
                                var i = dt.NewRow();
                                i["MAPID"] = "-1";
                                i["PROFILEID"] = profileid;
                                i["MAPPEDTO"] = "FLNOTE";
                                string newname = Convert_Propname_ID(memoDocNotes.Text.Trim());
                                i["FORMAT"] = newname;
                                i["FORMATNAME"] = memoDocNotes.Text.Trim();
                                i["LOCKED"] = chkdocnotes.Checked;
                                dt.Rows.Add(i);
                            }
                            drow = dt.Select("MAPPEDTO='FLNAME'");
                            if (drow.Length != 0)
                            {
                                drow[0]["FORMATNAME"] = memoflnm.Text.Trim();
                                string newname = Convert_Propname_ID(memoflnm.Text.Trim());
                                drow[0]["FORMAT"] = newname;
                                drow[0]["LOCKED"] = chkFlnm.Checked;
                            }
                            else if (memoflnm.Text.Trim() != "")
                            {
                                var i = dt.NewRow();
                                i["MAPID"] = "-1";
                                i["PROFILEID"] = profileid;
                                i["MAPPEDTO"] = "FLNAME";
                                i["FORMATNAME"] = memoflnm.Text.Trim();
                                string newname = Convert_Propname_ID(memoflnm.Text.Trim());
                                i["FORMAT"] = newname;
                                i["LOCKED"] = chkFlnm.Checked;
                                dt.Rows.Add(i);
                            }
                            // A DYNLOC row can only be found here when the text is non-empty,
                            // because an empty text removed the row above.
                            var drows = dt.Select("MAPPEDTO='DYNLOC'");
                            if (drows.Count() > 0)
                            {
                                var newname = Convert_Propname_ID(txtDynLocation.Text.Trim());
                                drows[0]["FORMATNAME"] = txtDynLocation.Text.Trim();
                                drows[0]["FORMAT"] = newname;
                                drows[0]["LOCKED"] = true;
                            }
                            else if (txtDynLocation.Text.Trim() != "")
                            {
                                var i = dt.NewRow();
                                i["MAPID"] = "-1";
                                i["PROFILEID"] = profileid;
                                i["MAPPEDTO"] = "DYNLOC";
                                var newname = this.Convert_Propname_ID(txtDynLocation.Text.Trim());
                                i["FORMATNAME"] = txtDynLocation.Text;
                                i["FORMAT"] = newname;
                                i["LOCKED"] = true;
                                dt.Rows.Add(i);
                            }

                        }
                        // The table is written back for later requests that read
                        // Session["dtprofMap"], and then the client closes the popup through
                        // Win_Close.
                        Session["dtprofMap"] = dt;
                        System.Web.UI.ScriptManager.RegisterClientScriptBlock(btnSave, this.GetType(), "", "window.Win_Close()", true);
                    }
                    else
                        if (Request[postEventArgumentID].Contains("BASLOCUPDATED"))
                        {
                            // This only refreshes the label from the hidden value set by the
                            // client; the mapping table is not changed until a save.
                            string strloc = Common.GetAbsolutePath(hdnBaseLoc.Get("BASLOC").ToString().Trim(), "N");

                            btnBaseLocation.Text = strloc.Split('>')[1];
                            // UpdatePanel1 is updated explicitly so the new label reaches the
                            // client in the partial postback.
                            UpdatePanel1.Update();
                        }
                }
            }
            catch (Exception ex)
            {
                // Any exception, including a missing session table or a resolved path without '>',
                // is reported through Error_Display.
                Common.Error_Display(ex);
            }
        }

        /// <summary>
        /// Returns true when at least one backslash-separated segment is a system date variable,
        /// contains one, or names an index property whose REQUIREDFIELD is true. For example, with
        /// a required property Invoice No, &lt;&lt;Invoice No&gt;&gt;\Archive gives true from its
        /// first segment. Archive\Misc, with no matching property, gives false.
        /// </summary>
        private bool CheckMandatoryField(string strval)
        {
            try
            {
                bool flag = false;
                // These tokens count as acceptable on their own. Matching is case-sensitive, so
                // <<yyyy>> does not count.
                ArrayList sysvariables = new ArrayList { "<<DDMMYYYY>>", "<<MMDDYYYY>>", "<<YYYYMMDD>>", "<<DD>>", "<<DDD>>", "<<MM>>", "<<MMM>>", "<<YY>>", "<<YYYY>>", "<<HHmmss>>", "<<hhmmsstt>>", "<<HH>>", "<<hh>>", "<<mm>>", "<<ss>>", "<<tt>>" };
                // If the property table is missing, the first lookup throws, and the method
                // reports the error and returns false.
                var dt = (DataTable)Session["dtAsgnProp"];
                string[] variables = strval.Split('\\');
                foreach (string variable in variables)
                {
                    if (variable != "")
                    {
                        var temp = variable;
                        if (sysvariables.Contains(temp))
                        {
                            flag = true;
                        }
                        else
                        {
                            foreach (var va in sysvariables)
                            {
                                // A segment such as Scan_<<YYYY>> passes because it contains a
                                // system variable, but the property lookup below still runs on it.
                                if (temp.Contains(va.ToString()))
                                    flag = true;
                            }
                            // Brackets are stripped anywhere in the segment, so surrounding text
                            // stays part of the name; for example, Scan_<<Client>> is looked up as
                            // Scan_Client.
                            temp = variable.Replace(">>", "");
                            temp = temp.Replace("<<", "");
                            // A date index picked with a part such as ": YYYY" is looked up by its name.
                            foreach (var sfx in new[] { ": Date", ": DD", ": MMM", ": MM", ": YYYY" })
                                if (temp.EndsWith(sfx)) { temp = temp.Substring(0, temp.Length - sfx.Length); break; }
                            if (temp != "")
                            {
                                // Single quotes are doubled so that a name containing ' still
                                // forms a valid Select filter.
                                var drows = dt.Select("PROPERTYNAME='" + temp.Replace("'", "''") + "'");
                                if (drows.Length > 0)
                                {
                                    if (Convert.ToBoolean(drows[0]["REQUIREDFIELD"]) == true)
                                    {
                                        flag = true;
                                        // continue only moves on to the next segment; once the
                                        // flag is true, it is never reset.
                                        continue;
                                    }
                                }
                            }
                        }
                    }


                }
                return flag;
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
                return false;
            }
        }

        /// <summary>
        /// Turns the display tokens built by Generatemenus into stored IDs. For each property row,
        /// &lt;&lt;NAME: DD&gt;&gt;, &lt;&lt;NAME: MMM&gt;&gt;, &lt;&lt;NAME: MM&gt;&gt;,
        /// &lt;&lt;NAME: YYYY&gt;&gt;, &lt;&lt;NAME: Date&gt;&gt; and &lt;&lt;NAME&gt;&gt; become
        /// the ID followed by the same suffix, without brackets. For example, with Invoice Date as
        /// ID 7, &lt;&lt;Invoice Date: YYYY&gt;&gt;_&lt;&lt;YYYY&gt;&gt; becomes 7:
        /// YYYY_&lt;&lt;YYYY&gt;&gt;. System variables and unknown names keep their brackets.
        /// </summary>
        private string Convert_Propname_ID(string txt)
        {
            try
            {
                var dt = (DataTable)Session["dtAsgnProp"];
                for (int i = 0; i < dt.Rows.Count; i++)
                {

                    txt = txt.Replace("<<" + dt.Rows[i]["PROPERTYNAME"].ToString() + ": DD>>", dt.Rows[i]["PROPERTYID"].ToString() + ": DD");
                    txt = txt.Replace("<<" + dt.Rows[i]["PROPERTYNAME"].ToString() + ": MMM>>", dt.Rows[i]["PROPERTYID"].ToString() + ": MMM");
                    txt = txt.Replace("<<" + dt.Rows[i]["PROPERTYNAME"].ToString() + ": MM>>", dt.Rows[i]["PROPERTYID"].ToString() + ": MM");
                    txt = txt.Replace("<<" + dt.Rows[i]["PROPERTYNAME"].ToString() + ": YYYY>>", dt.Rows[i]["PROPERTYID"].ToString() + ": YYYY");
                    txt = txt.Replace("<<" + dt.Rows[i]["PROPERTYNAME"].ToString() + ": Date>>", dt.Rows[i]["PROPERTYID"].ToString() + ": Date");
                    txt = txt.Replace("<<" + dt.Rows[i]["PROPERTYNAME"].ToString() + ">>", dt.Rows[i]["PROPERTYID"].ToString());
                }


                return txt;
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
                // On failure the text converted so far is returned, so some tokens may already be
                // IDs while others are not.
                return txt;
            }
        }

        /// <summary>
        /// Fills the submenu named miIndexValues under the first top-level menu item, and does
        /// nothing if that item is absent. Each property becomes a child whose text is its
        /// &lt;&lt;NAME&gt;&gt; token. DATE properties also get five part tokens, in the same forms
        /// that Convert_Propname_ID and CheckMandatoryField parse.
        /// </summary>
        private void Generatemenus()
        {
            try
            {
                DevExpress.Web.MenuItem par = null;
                var dt = (DataTable)Session["dtAsgnProp"];
                foreach (DevExpress.Web.MenuItem mi in ASPxMenu1.Items[0].Items)
                {
                    if (mi.Name == "miIndexValues")
                    {
                        par = mi;
                        break;
                    }
                }
                if (par != null)
                {
                    // The submenu is cleared first so that rebuilding it does not duplicate
                    // entries.
                    par.Items.Clear();
                    foreach (DataRow dr in dt.Rows)
                    {
                        DevExpress.Web.MenuItem ch = new DevExpress.Web.MenuItem();

                        ch.Text = "<<" + dr["PROPERTYNAME"].ToString() + ">>";
                        ch.Name = dr["PROPERTYNAME"].ToString();
                        par.EnableScrolling = true;
                        par.Items.Add(ch);

                        // DATATYPE is compared upper-cased, so Date and date both match.
                        if (dr["DATATYPE"].ToString().ToUpperInvariant() == "DATE")
                        {
                            var ch1 = new DevExpress.Web.MenuItem();
                            ch1.Text = "<<" + dr["PROPERTYNAME"].ToString() + ": Date>>";
                            ch1.Name = dr["PROPERTYNAME"].ToString() + ": Date";
                            ch.Items.Add(ch1);
                            var ch2 = new DevExpress.Web.MenuItem();
                            ch2.Text = "<<" + dr["PROPERTYNAME"].ToString() + ": DD>>";
                            ch2.Name = dr["PROPERTYNAME"].ToString() + ": DD";
                            ch.Items.Add(ch2);
                            var ch3 = new DevExpress.Web.MenuItem();
                            ch3.Text = "<<" + dr["PROPERTYNAME"].ToString() + ": MM>>";
                            ch3.Name = dr["PROPERTYNAME"].ToString() + ": MM";
                            ch.Items.Add(ch3);
                            var ch4 = new DevExpress.Web.MenuItem();
                            ch4.Text = "<<" + dr["PROPERTYNAME"].ToString() + ": MMM>>";
                            ch4.Name = dr["PROPERTYNAME"].ToString() + ": MMM";
                            ch.Items.Add(ch4);
                            var ch5 = new DevExpress.Web.MenuItem();
                            ch5.Text = "<<" + dr["PROPERTYNAME"].ToString() + ": YYYY>>";
                            ch5.Name = dr["PROPERTYNAME"].ToString() + ": YYYY";
                            ch.Items.Add(ch5);
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }

        /// <summary>
        /// Copies the first row of each field, ordered by MAPID, into the controls. Returns OK, or
        /// a message if the stored base location cannot be found. On an exception it returns
        /// whatever message was set so far, possibly empty, and Page_Load treats any value other
        /// than OK as an error message.
        /// </summary>
        private string fillmappings()
        {
            string res = "";
            try
            {
                var dt = (DataTable)Session["dtprofMap"];
                // An empty table leaves every control at its markup defaults and yields OK.
                if (dt.Rows.Count > 0)
                {
                    var dr = dt.Select("MAPPEDTO='FLNAME'", "MAPID ASC");
                    if (dr.Length != 0)
                    {
                        memoflnm.Text = dr[0]["FORMATNAME"].ToString();
                        // LOCKED True shows the checkbox ticked; any other value leaves it
                        // unticked.
                        if (dr[0]["LOCKED"].ToString() == "True")
                        {
                            chkFlnm.Checked = true;
                        }
                        else
                        {
                            chkFlnm.Checked = false;
                        }
                    }
                    dr = dt.Select("MAPPEDTO='FLDESC'", "MAPID ASC");
                    if (dr.Length != 0)
                    {
                        memofldesc.Text = dr[0]["FORMATNAME"].ToString();
                        if (dr[0]["LOCKED"].ToString() == "True")
                        {
                            chkFlds.Checked = true;
                        }
                        else
                        {
                            chkFlds.Checked = false;
                        }
                    }
                    dr = dt.Select("MAPPEDTO='FLNOTE'", "MAPID ASC");
                    if (dr.Length != 0)
                    {
                        memoDocNotes.Text = dr[0]["FORMATNAME"].ToString();
                        if (dr[0]["LOCKED"].ToString() == "True")
                        {
                            chkdocnotes.Checked = true;
                        }
                        else
                        {
                            chkdocnotes.Checked = false;
                        }
                    }
                    dr = dt.Select("MAPPEDTO='BASLOC'", "MAPID ASC");
                    string val = "";
                    if (dr.Length != 0)
                    {
                        // Only the file name of FORMAT is resolved. A result containing FALSE is
                        // taken as unresolved, and the row's FORMATNAME path is then looked up
                        // through IsFileFolderExistbyPath instead.
                        val = Common.GetAbsolutePath(Path.GetFileName(dr[0]["FORMAT"].ToString()), "N");
                        if (val.Contains("FALSE"))
                        {
                            string fileid = IsFileFolderExistbyPath(dr[0]["FORMATNAME"].ToString());

                            // -1 is also what IsFileFolderExistbyPath returns on a database error;
                            // in either case the base location is cleared and the message
                            // returned.
                            if (fileid == "-1")
                            {
                                res = "The mapped base location does not exist.";
                                this.btnBaseLocation.Text = "";
                            }
                            else
                            {
                                val = Common.GetAbsolutePath(fileid, "N");
                                this.btnBaseLocation.Text = val.Split('>')[1];
                                // hdnBaseLoc keeps the resolved part before '>', which the save
                                // postback reads back as BASLOC.
                                this.hdnBaseLoc.Add("BASLOC", val.Split('>')[0]);
                            }
                        }
                        else
                        {
                            this.btnBaseLocation.Text = val.Split('>')[1];
                            this.hdnBaseLoc.Add("BASLOC", val.Split('>')[0]);
                        }
                    }

                    // val holds the last resolved string. When it still contains FALSE, the
                    // dynamic location is blanked. When no BASLOC row exists, val stays empty and
                    // a DYNLOC row is still shown.
                    if (!val.Contains("FALSE"))
                    {
                        dr = dt.Select("MAPPEDTO='DYNLOC'", "MAPID ASC");
                        if (dr.Length != 0)
                        {
                            this.txtDynLocation.Text = dr[0]["FORMATNAME"].ToString();
                        }
                    }
                    else
                        this.txtDynLocation.Text = "";
                }
                if (res == "")
                    res = "OK";

                return res;
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
                return res;
            }
        }

        /// <summary>
        /// Returns the scalar of DBO.IDFROMPATH for a path as text, or -1 on any exception. Quotes
        /// are doubled before the path goes into the SQL text. A null scalar would throw on
        /// ToString and also end as -1.
        /// </summary>
        public string IsFileFolderExistbyPath(string strfile)
        {
            var objSQLDBOperation = new DBOperation.clsSQLDBOperation(Common.GetConnStr());
            try
            {
                objSQLDBOperation.OpenConnection(); 
                return objSQLDBOperation.cmdExecuteScalar("SELECT DBO.IDFROMPATH('" + strfile.Replace("'", "''") + "')", false).ToString();
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
                return "-1";
            }
            finally
            {
                // The connection is closed in finally, on both the return and the error path,
                // whenever blnConOpen reports it open.
                if (objSQLDBOperation.blnConOpen) objSQLDBOperation.closeConnection();
            }
        }

        /// <summary>
        /// Asks dbo.ISCABINETRESTRICTED about the given ID and parses the scalar text with
        /// bool.Parse, so only True or False in any case is accepted. Anything else throws and
        /// yields false, which makes Page_Load skip the dynamic location checks. A null ID is sent
        /// as an empty string.
        /// </summary>
        public static bool IsCabinetRestricted(string CabinetID)
        {
            var objSQLDBOperation = new DBOperation.clsSQLDBOperation(Common.GetConnStr());
            try
            {
                objSQLDBOperation.OpenConnection();
                if (bool.Parse((objSQLDBOperation.cmdExecuteScalar("select dbo.ISCABINETRESTRICTED ('" + (CabinetID ?? "").Replace("'", "''") + "')", false)).ToString()))
                {
                    return true;
                }
                else
                    return false;
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
                return false;
            }
            finally
            {
                if (objSQLDBOperation.blnConOpen) objSQLDBOperation.closeConnection();
            }
        }
    }
}
