/*
 * Takes property values typed into a profile's grid and uses them to build storage names from
 * mapping templates, and checks whether the current user may create files along a folder path.
 * GetProfilePropertiesGridValues_External copies each grid row's editor value into the matching
 * row of the property table. The SetMapped* methods look up a template by its MAPPEDTO code,
 * substitute each property's value for its PROPERTYID, and then expand clock tokens such as
 * <<YYYY>>. ClearDepenPropVals blanks a property and, recursively, every property listed as
 * depending on it. CheckRights_all, CheckRights and IsFileFolderExistByPath resolve a
 * base-location-plus-dynamic-location path to a stored item and test rights on it.
 */
using System.Collections.Generic;
using System.Linq;
using System.Web.UI.WebControls;
using System.Data;
using DBOperation;
using System;
using System.Data.SqlClient;
using System.Collections;
using System.Web.Configuration;
using System.ServiceModel;
using System.IO;
using System.Globalization;

namespace EvlaVia
{
    public partial class ClsProfile : IDisposable
    {
        /// <summary>
        /// Writes each grid row's entered value into PROPERTYVALUE of the ProfileProperties row at
        /// the same position, then returns that same table, changed in place. The editor control it
        /// reads depends on DATATYPE and on flg, which marks a property named in dtExt_Prop. Such
        /// properties are read from the TxtPropValue combo instead of the type's usual editor. Rows
        /// whose DATATYPE matches none of the branches keep their old value.
        /// </summary>
        public DataTable GetProfilePropertiesGridValues_External(GridView GrdProfileProps, DataTable ProfileProperties, ref DataTable dtExt_Prop)
        {
            // The grid row and the table row are paired only by position, so both must list the
            // properties in the same order.
            int i = 0;
            foreach (GridViewRow d in GrdProfileProps.Rows)
            {
                if (d.RowType == DataControlRowType.DataRow)
                {
                    DataRow dr = ProfileProperties.Rows[i];
                    string p_id = dr["PROPERTYID"].ToString();
                    bool flg = false;

                    // Padding both sides with commas makes the LIKE match whole list entries only.
                    // For p_id 5 and PROPERTYIDS "3,5,7", ",3,5,7," contains ",5,". For
                    // PROPERTYIDS "15", ",15," does not.
                    if (dtExt_Prop.Select("',' + PROPERTYIDS + ',' like '%," + p_id + ",%'").Length > 0)
                    {
                        flg = true;
                    }
                    else
                    {
                        flg = false;
                    }

                    // TEXT reads the same control in both cases. A plain property stores the typed
                    // Text, while a listed property stores the combo's selected Value.
                    if (dr["DATATYPE"].ToString().ToUpper(cl) == "TEXT")
                    {
                        DevExpress.Web.ASPxComboBox lblPropVal = (DevExpress.Web.ASPxComboBox)d.Cells[1].FindControl("TxtPropValue");
                        if (!flg)
                            dr["PROPERTYVALUE"] = ((DevExpress.Web.ASPxTextEdit)lblPropVal).Text;
                        else
                            dr["PROPERTYVALUE"] = lblPropVal.Value;
                    }
                    else if (dr["DATATYPE"].ToString().ToUpper(cl) == "DATE")
                    {
                        if (!flg)
                        {
                            DevExpress.Web.ASPxDateEdit DtPropValue = (DevExpress.Web.ASPxDateEdit)d.Cells[1].FindControl("DtPropValue");
                            DtPropValue.EditFormat = DevExpress.Web.EditFormat.Custom;
                            DtPropValue.EditFormatString = "M/d/yyyy";
                            // A date equal to 1/1/0001, the default DateTime, counts as nothing
                            // entered and is stored as an empty string, the same as a null value.
                            if (DtPropValue.Value != null && !(DtPropValue.Date.Day == 1 && DtPropValue.Date.Month == 1 && DtPropValue.Date.Year == 1))
                            {
                                dr["PROPERTYVALUE"] = Common.String_to_Date(DtPropValue.Date.Date);
                            }
                            else
                            {
                                dr["PROPERTYVALUE"] = "";
                            }
                        }
                        else
                        {
                            DevExpress.Web.ASPxComboBox lblPropVal = (DevExpress.Web.ASPxComboBox)d.Cells[1].FindControl("TxtPropValue");
                            try
                            {
                                // The combo value is converted with Convert.ToDateTime. If the
                                // conversion throws, the catch below stores the trimmed display
                                // text instead.
                                if (lblPropVal.Value != null)
                                {
                                    // The value is written in the M/d/yyyy form that the later
                                    // ParseExact in the template builders expects.
                                    DateTime dDate = Convert.ToDateTime(lblPropVal.Value);
                                    dr["PROPERTYVALUE"] = dDate.ToString("M/d/yyyy", CultureInfo.InvariantCulture);
                                }
                                else
                                {
                                    dr["PROPERTYVALUE"] =null;
                                }
                            }
                            catch (Exception ex)
                            {
                                // This fallback keeps whatever the user sees. The date builders
                                // later call ParseExact with M/d/yyyy, so they only accept text in
                                // that form.
                                dr["PROPERTYVALUE"] = ((DevExpress.Web.ASPxTextEdit)lblPropVal).Text.ToString().Trim();
                            }
                        }

                    }
                    else if (dr["DATATYPE"].ToString().ToUpper(cl) == "STATIC")
                    {
                        if (!flg)
                        {
                            DevExpress.Web.ASPxComboBox cmbPropValue = (DevExpress.Web.ASPxComboBox)d.Cells[1].FindControl("CmbPropValue");
                            // STATIC values are stored as the combo's display text, not its
                            // underlying Value.
                            dr["PROPERTYVALUE"] = ((DevExpress.Web.ASPxTextEdit)cmbPropValue).Text.ToString();
                        }
                        else
                        {
                            DevExpress.Web.ASPxComboBox lblPropVal = (DevExpress.Web.ASPxComboBox)d.Cells[1].FindControl("TxtPropValue");
                            dr["PROPERTYVALUE"] = lblPropVal.Value;
                        }
                    }
                    else if (dr["DATATYPE"].ToString().ToUpper(cl) == "NUMERIC")
                    {
                        if (!flg)
                        {
                            // Masked numeric fields are handled the same way whether or not the
                            // property is listed in dtExt_Prop.
                            if (dr["MASKTYPE"].ToString().ToUpper(cl) == "NUMERIC_MASK")
                            {
                                DevExpress.Web.ASPxTextBox txtMask_PropVal = (DevExpress.Web.ASPxTextBox)d.Cells[1].FindControl("txtMask_PropVal");
                                // Convert.ToSingle turns a null Value into 0, so both an empty box
                                // and an entered zero end up as null in PROPERTYVALUE.
                                if (Convert.ToSingle(txtMask_PropVal.Value) == 0.0f)
                                {
                                    dr["PROPERTYVALUE"] = null;
                                }
                                else
                                {
                                    dr["PROPERTYVALUE"] = txtMask_PropVal.Value;
                                }

                            }
                            else
                            {
                                DevExpress.Web.ASPxSpinEdit SpnPropValue = (DevExpress.Web.ASPxSpinEdit)d.Cells[1].FindControl("SpnPropValue");
                                // The spin editor's Text is stored, so the value is saved exactly
                                // as it is displayed.
                                dr["PROPERTYVALUE"] = ((DevExpress.Web.ASPxTextEdit)SpnPropValue).Text;
                            }
                        }
                        else
                        {
                            if (dr["MASKTYPE"].ToString().ToUpper(cl) == "NUMERIC_MASK")
                            {
                                DevExpress.Web.ASPxTextBox txtMask_PropVal = (DevExpress.Web.ASPxTextBox)d.Cells[1].FindControl("txtMask_PropVal");
                                if (Convert.ToSingle(txtMask_PropVal.Value) == 0.0f)
                                {
                                    dr["PROPERTYVALUE"] = null;
                                }
                                else
                                {
                                    dr["PROPERTYVALUE"] = txtMask_PropVal.Value;
                                }

                            }
                            else
                            {
                                DevExpress.Web.ASPxComboBox lblPropVal = (DevExpress.Web.ASPxComboBox)d.Cells[1].FindControl("TxtPropValue");
                                dr["PROPERTYVALUE"] = lblPropVal.Value;
                            }
                        }
                    }
                    else if (dr["DATATYPE"].ToString().ToUpper(cl) == "USERGROUP")
                    {
                        if (!flg)
                        {
                            DevExpress.Web.ASPxComboBox cmbPropValue = (DevExpress.Web.ASPxComboBox)d.Cells[1].FindControl("CmbPropValue");
                            // When no item is selected, a plain USERGROUP property stores an empty
                            // string. The listed-property branch below stores null in the same
                            // case.
                            if (cmbPropValue.Value != null)
                            {
                                dr["PROPERTYVALUE"] = ((DevExpress.Web.ASPxTextEdit)cmbPropValue).Text.ToString();
                            }
                            else
                            {
                                dr["PROPERTYVALUE"] = "";
                            }
                        }
                        else
                        {
                            DevExpress.Web.ASPxComboBox lblPropVal = (DevExpress.Web.ASPxComboBox)d.Cells[1].FindControl("TxtPropValue");
                            try
                            {
                                if (lblPropVal.Value != null)
                                {
                                    // A listed USERGROUP property stores the combo's display text
                                    // rather than its Value. The catch keeps the trimmed text if
                                    // reading it fails.
                                    dr["PROPERTYVALUE"] = ((DevExpress.Web.ASPxTextEdit)lblPropVal).Text.ToString();
                                }
                                else
                                {
                                    dr["PROPERTYVALUE"] = null;
                                }
                            }
                            catch (Exception ex)
                            {
                                dr["PROPERTYVALUE"] = ((DevExpress.Web.ASPxTextEdit)lblPropVal).Text.ToString().Trim();
                            }
                        }
                    }
                    else if (dr["DATATYPE"].ToString().ToUpper(cl) == "EXTERNAL")
                    {
                        // EXTERNAL always reads CmbPropValue, whether or not flg is set.
                        DevExpress.Web.ASPxComboBox cmbPropValue = (DevExpress.Web.ASPxComboBox)d.Cells[1].FindControl("CmbPropValue");
                        dr["PROPERTYVALUE"] = ((DevExpress.Web.ASPxTextEdit)cmbPropValue).Text.ToString();
                    }
                }
                // The position advances for every row the loop visits, including rows skipped by
                // the DataRow check, so the pairing with ProfileProperties stays aligned.
                i++;
            }
            return (ProfileProperties);
        }

        /// <summary>
        /// Returns the BASLOC mapping as "FORMAT&gt;FORMATNAME". It returns "FALSE&gt;FALSE" when
        /// the table is empty or has no BASLOC row. A non-empty table whose first row belongs to
        /// another profile gives an empty string.
        /// </summary>
        public string SetMappedBasLoc(DataTable dtProfPropMap, string Profid, DataTable dtprop)
        {
            string strFormat = "";
            if (dtProfPropMap.Rows.Count > 0)
            {
                // Only the first mapping row's PROFILEID is compared, so the table is expected to
                // hold rows for one profile.
                if (Profid == dtProfPropMap.Rows[0]["PROFILEID"].ToString())
                {
                    DataRow[] drpropmap = dtProfPropMap.Select("MAPPEDTO='BASLOC'");
                    if (drpropmap.Count() > 0)
                    {
                        // Only the first BASLOC row is used if there are several. Callers split
                        // the result on '>'.
                        strFormat = drpropmap[0]["FORMAT"].ToString() + ">" + drpropmap[0]["FORMATNAME"].ToString();
                    }
                    else
                    {
                        strFormat = "FALSE>FALSE";
                    }
                }
            }
            else
            {
                strFormat = "FALSE>FALSE";
            }
            return strFormat;
        }


        /// <summary>
        /// Sets HASRIGHTS on each file row whose BASLOCID and DYNLOC are both non-empty, and
        /// returns the same table. Rows that fail that test are left unchanged.
        /// </summary>
        public DataTable CheckRights_all(DataTable dtfiledetails)
        {
            // Cache keyed by the combined path, so rows that share a location cost one CheckRights
            // lookup instead of one each.
            System.Collections.Hashtable Hcond = new System.Collections.Hashtable();
            foreach (DataRow drfiledetails in dtfiledetails.Rows)
            {
                if ( drfiledetails["BASLOCID"].ToString() != "" && drfiledetails["DYNLOC"].ToString() != "")
                {
                    string strpath = "";
                    strpath = drfiledetails["BASLOCNM"].ToString();
                    if ( drfiledetails["DYNLOC"].ToString() != "")
                    {
                        // The path is BASLOCNM and DYNLOC joined by a backslash. For BASLOCNM "A"
                        // and DYNLOC "B\C" it is "A\B\C", and CheckRights walks its segments from
                        // the right.
                        strpath = strpath + @"\" + drfiledetails["DYNLOC"].ToString();
                    }

                    if (!Hcond.ContainsKey(strpath))
                    {
                        if (CheckRights(strpath))
                        {
                            drfiledetails["HASRIGHTS"] = true;
                            Hcond.Add(strpath, true);
                        }
                        else
                        {
                            drfiledetails["HASRIGHTS"] = false;
                            Hcond.Add(strpath, false);
                        }
                    }
                    else
                    {
                        // A repeated path copies the cached boolean without querying again.
                        drfiledetails["HASRIGHTS"] = Hcond[strpath];
                    }


                }
            }
            return dtfiledetails;
        }

        /// <summary>
        /// Resolves a backslash path to an item id through the database function IDFROMPATH and
        /// returns it as text. Any exception, including a null scalar result failing ToString, is
        /// reported as "-1", which CheckRights treats as not found.
        /// </summary>
        public string IsFileFolderExistByPath(string strFileID)
        {
            clsSQLDBOperation DB1;
            DB1 = new clsSQLDBOperation(Common.GetConnStr());
            try
            {
                DB1.OpenConnection();
                  // Single quotes in the path are doubled so the path stays a single SQL string
                  // literal.
                  return (DB1.cmdExecuteScalar("SELECT DBO.IDFROMPATH('" + strFileID.Replace("'", "''") + "')",false).ToString());
            }
            catch (Exception ex)
            {
                return ("-1");
            }
            finally
            {
                // Each call opens its own connection and always closes and disposes it, even on
                // the error path.
                DB1.closeConnection();
                DB1.Dispose();
            }
        }

        /// <summary>
        /// Decides whether the user may create a file at the given path. It walks up one segment at
        /// a time until some level resolves to an item, and the NEWFILE right on that item decides
        /// the answer. When even the top segment does not exist, the APPRIGHT.CREATECABINETS
        /// application right decides instead.
        /// </summary>
        public bool CheckRights(string str)
        {
            if (str.Contains(@"\"))
            {
                // A path that resolves is decided here. Parent folders are not checked once a
                // deeper item is found.
                string strID = IsFileFolderExistByPath(str);
                if (strID != "-1")
                {
                    if (Common.FileFolderRight(Path.GetFileName(strID), RIGHT.NEWFILE, clsAppSetting.ApplicationSetting.UserID))
                    {
                        return true;
                    }
                    else
                    {
                        return false;
                    }

                }
                else
                {
                    // Drops the last segment and retries. For "A\B\C", if only "A\B" exists, the
                    // NEWFILE right on "A\B" gives the result. The recursion ends at a segment
                    // with no backslash.
                    return CheckRights(str.Substring(0, str.LastIndexOf(@"\")));                   
                }

            }
            else
            {
                // The path is a single top-level name at this point.
                string strID = IsFileFolderExistByPath(str);
                if (strID != "-1")
                {
                    if (Common.FileFolderRight(Path.GetFileName(strID), RIGHT.NEWFILE, clsAppSetting.ApplicationSetting.UserID))
                    {
                        return true;
                    }
                    else
                    {
                        return false;
                    }

                }
                else
                {
                    // A missing top-level location can still be allowed if the user holds the
                    // application-wide right to create cabinets.
                    if (Common.Applicationright(APPRIGHT.CREATECABINETS) == true)
                    {
                        return true;
                    }
                    return(false);
                }
            }

        }

        /// <summary>
        /// Builds the dynamic-location text from the DYNLOC template by substituting property
        /// values and clock tokens. An empty mapping table gives an empty string, and a table with
        /// no DYNLOC row gives "FALSE". Only the table's contents are checked here, and Profid is
        /// not compared against PROFILEID.
        /// </summary>
        public string SetMappedDynLoc(DataTable dtProfPropMap, string Profid, DataTable dtprop, string filename)
        {
            string strFormat = "";
            if (dtProfPropMap.Rows.Count > 0)
            {
                DataRow[] drpropmap = dtProfPropMap.Select("MAPPEDTO='DYNLOC'");
                if (drpropmap.Count() > 0)
                {
                    strFormat = drpropmap[0]["FORMAT"].ToString();

                    #region Property Values
                    foreach (DataRow dr in dtprop.Rows)
                    {
                        // The type must match "Date" exactly, so the case matters here, unlike the
                        // upper-cased checks in the grid reader.
                        if (dr["DATATYPE"].ToString() == "Date")
                        {
                            if (dr["PROPERTYVALUE"].ToString() != "")
                            {
                                // ParseExact requires the M/d/yyyy form written by the grid
                                // reader. Any other stored form throws out of this method.
                                DateTime dpDate = DateTime.ParseExact(dr["PROPERTYVALUE"].ToString(), "M/d/yyyy", CultureInfo.InvariantCulture);
                                strFormat = strFormat.Replace(dr["PROPERTYID"].ToString() + ": DD", dpDate.ToString("dd"));
                                // The order of these replacements matters. "ID: MMM" is replaced
                                // before "ID: MM", because otherwise "ID: MM" would consume the
                                // first two letters of "ID: MMM" and leave a stray "M".
                                strFormat = strFormat.Replace(dr["PROPERTYID"].ToString() + ": MMM", dpDate.ToString("MMM"));
                                strFormat = strFormat.Replace(dr["PROPERTYID"].ToString() + ": MM", dpDate.ToString("MM"));
                                strFormat = strFormat.Replace(dr["PROPERTYID"].ToString() + ": YYYY", dpDate.ToString("yyyy"));
                                strFormat = strFormat.Replace(dr["PROPERTYID"].ToString() + ": Date", dr["PROPERTYVALUE"].ToString());
                                // The bare id is replaced last, so it does not break up the longer
                                // "ID: ..." tokens before they are expanded.
                                strFormat = strFormat.Replace(dr["PROPERTYID"].ToString(), dr["PROPERTYVALUE"].ToString());
                            }
                            else
                            {
                                // An empty date removes every form of its token, leaving no
                                // leftover placeholder in the path.
                                strFormat = strFormat.Replace(dr["PROPERTYID"].ToString() + ": DD", "");
                                strFormat = strFormat.Replace(dr["PROPERTYID"].ToString() + ": MMM", "");
                                strFormat = strFormat.Replace(dr["PROPERTYID"].ToString() + ": MM", "");
                                strFormat = strFormat.Replace(dr["PROPERTYID"].ToString() + ": YYYY", "");
                                strFormat = strFormat.Replace(dr["PROPERTYID"].ToString() + ": Date", "");
                                strFormat = strFormat.Replace(dr["PROPERTYID"].ToString(), "");
                            }
                        }
                        else
                        {
                            string strVal = dr["PROPERTYVALUE"].ToString();
                            // Invalid file-name and path characters are stripped only from the
                            // substituted value, not from the template. For a value "x/y", "xy" is
                            // inserted, while backslashes written in the template stay as folder
                            // separators.
                            string invalidchars = new string(Path.GetInvalidFileNameChars()) + new string(Path.GetInvalidPathChars());
                            for (int chrs = 0; chrs < invalidchars.Length; chrs++)
                            {
                                char c = invalidchars[chrs];
                                strVal = strVal.Replace((c.ToString()), "");
                            }
                            strFormat = strFormat.Replace(dr["PROPERTYID"].ToString(), strVal);
                        }
                    }

                    #endregion

                    // The check looks for the bare word, but only the bracketed <<FILENAME>> is
                    // replaced. The file's extension is dropped.
                    if (strFormat.Contains("FILENAME"))
                    {
                        if (filename != "")
                        {
                            strFormat = strFormat.Replace("<<FILENAME>>", Path.GetFileNameWithoutExtension(filename));
                        }
                        else
                        {
                            strFormat = strFormat.Replace("<<FILENAME>>", "");
                        }
                    }
                    // The clock tokens use the server's local time. The bracket delimiters keep
                    // shorter tokens such as <<DD>> from matching inside longer ones such as
                    // <<DDMMYYYY>>, so the order of these checks does not change the result.
                    if (strFormat.Contains("DDMMYYYY"))
                    {
                        strFormat = strFormat.Replace("<<DDMMYYYY>>", DateTime.Now.ToString("ddMMyyyy"));
                    }
                    if (strFormat.Contains("MMDDYYYY"))
                    {
                        strFormat = strFormat.Replace("<<MMDDYYYY>>", DateTime.Now.ToString("MMddyyyy"));
                    }
                    if (strFormat.Contains("<<YYYYMMDD>>"))
                    {
                        strFormat = strFormat.Replace("<<YYYYMMDD>>", DateTime.Now.ToString("yyyyMMdd"));
                    }
                    if (strFormat.Contains("<<DD>>"))
                    {
                        strFormat = strFormat.Replace("<<DD>>", DateTime.Now.ToString("dd"));
                    }
                    if (strFormat.Contains("<<DDD>>"))
                    {
                        // The ddd, MMM and tt patterns produce day names, month names and AM/PM
                        // designators in the current thread culture.
                        strFormat = strFormat.Replace("<<DDD>>", DateTime.Now.ToString("ddd"));
                    }
                    if (strFormat.Contains("<<MM>>"))
                    {
                        strFormat = strFormat.Replace("<<MM>>", DateTime.Now.ToString("MM"));
                    }
                    if (strFormat.Contains("<<MMM>>"))
                    {
                        strFormat = strFormat.Replace("<<MMM>>", DateTime.Now.ToString("MMM"));
                    }
                    if (strFormat.Contains("<<YY>>"))
                    {
                        strFormat = strFormat.Replace("<<YY>>", DateTime.Now.ToString("yy"));
                    }
                    if (strFormat.Contains("<<YYYY>>"))
                    {
                        strFormat = strFormat.Replace("<<YYYY>>", DateTime.Now.ToString("yyyy"));
                    }
                    if (strFormat.Contains("<<HHmmss>>"))
                    {
                        strFormat = strFormat.Replace("<<HHmmss>>", DateTime.Now.ToString("HHmmss"));
                    }
                    if (strFormat.Contains("<<hhmmsstt>>"))
                    {
                        strFormat = strFormat.Replace("<<hhmmsstt>>", DateTime.Now.ToString("hhmmsstt"));
                    }
                    if (strFormat.Contains("<<tt>>"))
                    {
                        strFormat = strFormat.Replace("<<tt>>", DateTime.Now.ToString("tt"));
                    }
                    if (strFormat.Contains("<<hh>>"))
                    {
                        strFormat = strFormat.Replace("<<hh>>", DateTime.Now.ToString("hh"));
                    }
                    if (strFormat.Contains("<<mm>>"))
                    {
                        strFormat = strFormat.Replace("<<mm>>", DateTime.Now.ToString("mm"));
                    }
                    if (strFormat.Contains("<<ss>>"))
                    {
                        strFormat = strFormat.Replace("<<ss>>", DateTime.Now.ToString("ss"));
                    }
                    if (strFormat.Contains("<<HH>>"))
                    {
                        strFormat = strFormat.Replace("<<HH>>", DateTime.Now.ToString("HH"));
                    }
                }
                else
                {
                    // "FALSE" tells the caller that this profile has no dynamic-location mapping.
                    strFormat = "FALSE";
                }
            }
            return strFormat;

        }

        /// <summary>
        /// Builds a file description (SetDesc true, FLDESC) or a file note (SetDesc false, FLNOTE)
        /// from the matching template, using the same substitutions as the location builder. The
        /// result is an empty string when the table is empty, the first row's PROFILEID differs, or
        /// no such mapping exists.
        /// </summary>
        public string SetMappedFileDescNotes(DataTable dtProfPropMap, string Profid, DataTable dtprop, bool SetDesc, string filename)
        {
            string strFormat = "";
            // The Rows.Count test comes first, so Rows[0] is read only when a row exists.
            if (dtProfPropMap.Rows.Count > 0 && Profid==dtProfPropMap.Rows[0]["PROFILEID"].ToString())
            {
                DataRow[] drpropmap;
                if (SetDesc)
                {
                    drpropmap = dtProfPropMap.Select("MAPPEDTO='FLDESC'");
                }
                else
                {
                    drpropmap = dtProfPropMap.Select("MAPPEDTO='FLNOTE'");
                }

                if (drpropmap.Count() > 0)
                {
                    strFormat = drpropmap[0]["FORMAT"].ToString();
                    foreach (DataRow dr in dtprop.Rows)
                    {
                        if (dr["DATATYPE"].ToString() == "Date")
                        {
                            if (dr["PROPERTYVALUE"].ToString() != "")
                            {
                                DateTime dpDate = DateTime.ParseExact(dr["PROPERTYVALUE"].ToString(), "M/d/yyyy", CultureInfo.InvariantCulture);
                                strFormat = strFormat.Replace(dr["PROPERTYID"].ToString() + ": DD", dpDate.ToString("dd"));
                                strFormat = strFormat.Replace(dr["PROPERTYID"].ToString() + ": MMM", dpDate.ToString("MMM"));
                                strFormat = strFormat.Replace(dr["PROPERTYID"].ToString() + ": MM", dpDate.ToString("MM"));
                                strFormat = strFormat.Replace(dr["PROPERTYID"].ToString() + ": YYYY", dpDate.ToString("yyyy"));
                                strFormat = strFormat.Replace(dr["PROPERTYID"].ToString() + ": Date", dr["PROPERTYVALUE"].ToString());
                                strFormat = strFormat.Replace(dr["PROPERTYID"].ToString(), dr["PROPERTYVALUE"].ToString());
                            }
                            else
                            {
                                strFormat = strFormat.Replace(dr["PROPERTYID"].ToString() + ": DD", "");
                                strFormat = strFormat.Replace(dr["PROPERTYID"].ToString() + ": MMM", "");
                                strFormat = strFormat.Replace(dr["PROPERTYID"].ToString() + ": MM", "");
                                strFormat = strFormat.Replace(dr["PROPERTYID"].ToString() + ": YYYY", "");
                                strFormat = strFormat.Replace(dr["PROPERTYID"].ToString() + ": Date", "");
                                strFormat = strFormat.Replace(dr["PROPERTYID"].ToString(), "");
                            }
                        }
                        else
                        {
                            // Values are inserted as they are, without removing invalid
                            // characters, because the result is free text rather than a path.
                            strFormat = strFormat.Replace(dr["PROPERTYID"].ToString(), dr["PROPERTYVALUE"].ToString());
                        }
                    }
                    if (strFormat.Contains("FILENAME"))
                    {
                        if (filename != "")
                        {
                            strFormat = strFormat.Replace("<<FILENAME>>", Path.GetFileNameWithoutExtension(filename));
                        }
                        else
                        {
                            strFormat = strFormat.Replace("<<FILENAME>>", "");
                        }
                    }
                    if (strFormat.Contains("DDMMYYYY"))
                    {
                        strFormat = strFormat.Replace("<<DDMMYYYY>>", DateTime.Now.ToString("ddMMyyyy"));
                    }
                    if (strFormat.Contains("MMDDYYYY"))
                    {
                        strFormat = strFormat.Replace("<<MMDDYYYY>>", DateTime.Now.ToString("MMddyyyy"));
                    }
                    if (strFormat.Contains("<<YYYYMMDD>>"))
                    {
                        strFormat = strFormat.Replace("<<YYYYMMDD>>", DateTime.Now.ToString("yyyyMMdd"));
                    }
                    if (strFormat.Contains("<<DD>>"))
                    {
                        strFormat = strFormat.Replace("<<DD>>", DateTime.Now.ToString("dd"));
                    }
                    if (strFormat.Contains("<<DDD>>"))
                    {
                        strFormat = strFormat.Replace("<<DDD>>", DateTime.Now.ToString("ddd"));
                    }
                    if (strFormat.Contains("<<MM>>"))
                    {
                        strFormat = strFormat.Replace("<<MM>>", DateTime.Now.ToString("MM"));
                    }
                    if (strFormat.Contains("<<MMM>>"))
                    {
                        strFormat = strFormat.Replace("<<MMM>>", DateTime.Now.ToString("MMM"));
                    }
                    if (strFormat.Contains("<<YY>>"))
                    {
                        strFormat = strFormat.Replace("<<YY>>", DateTime.Now.ToString("yy"));
                    }
                    if (strFormat.Contains("<<YYYY>>"))
                    {
                        strFormat = strFormat.Replace("<<YYYY>>", DateTime.Now.ToString("yyyy"));
                    }
                    if (strFormat.Contains("<<HHmmss>>"))
                    {
                        strFormat = strFormat.Replace("<<HHmmss>>", DateTime.Now.ToString("HHmmss"));
                    }
                    if (strFormat.Contains("<<hhmmsstt>>"))
                    {
                        strFormat = strFormat.Replace("<<hhmmsstt>>", DateTime.Now.ToString("hhmmsstt"));
                    }
                    if (strFormat.Contains("<<tt>>"))
                    {
                        strFormat = strFormat.Replace("<<tt>>", DateTime.Now.ToString("tt"));
                    }
                    if (strFormat.Contains("<<hh>>"))
                    {
                        strFormat = strFormat.Replace("<<hh>>", DateTime.Now.ToString("hh"));
                    }
                    if (strFormat.Contains("<<mm>>"))
                    {
                        strFormat = strFormat.Replace("<<mm>>", DateTime.Now.ToString("mm"));
                    }
                    if (strFormat.Contains("<<ss>>"))
                    {
                        strFormat = strFormat.Replace("<<ss>>", DateTime.Now.ToString("ss"));
                    }
                    if (strFormat.Contains("<<HH>>"))
                    {
                        strFormat = strFormat.Replace("<<HH>>", DateTime.Now.ToString("HH"));
                    }
                }
            }
            // Callers get an empty string whenever no template applied.
            return strFormat;

        }


        /// <summary>
        /// Blanks the value of strpropid and, depth-first, of every property whose external
        /// definition lists it in DEPENDENTON. arrpropclear records ids already handled. Any
        /// exception is shown through Common.Error_Display and swallowed, so changes made before
        /// the failure stay in dtProp.
        /// </summary>
        public void ClearDepenPropVals(string strpropid, ref ArrayList arrpropclear, DataTable dtExt_prop, ref DataTable dtProp)
        {
            try
            {
                // LIKE matches the id as a whole entry of the comma-separated DEPENDENTON text.
                foreach (DataRow dr1 in dtExt_prop.Select("',' + DEPENDENTON + ',' LIKE '%," + strpropid + ",%'"))
                {
                    // PROPERTYIDS is a comma-separated list, and each entry is cleared in turn.
                    foreach (string strpid in dr1["PROPERTYIDS"].ToString().Split(','))
                    {
                        // Skipping ids already in the list prevents repeated work and stops
                        // infinite recursion when dependencies form a cycle.
                        if (!arrpropclear.Contains(strpid))
                        {
                            DataRow[] drp = dtProp.Select("PROPERTYID='" + strpid + "'");
                            if (drp.Count() > 0)
                            {
                                if (drp.Count() == 1)
                                {
                                    drp[0]["PROPERTYVALUE"] = "";
                                    dtProp.AcceptChanges();
                                }
                                else
                                {
                                    // When a property has several rows, all but the first are
                                    // removed, counting down so earlier entries in drp are not
                                    // disturbed. The first row is then blanked.
                                    for (int i = drp.Count() - 1; i >= 1; i--)
                                    {
                                        dtProp.Rows.Remove(drp[i]);
                                    }
                                }
                                drp[0]["PROPERTYVALUE"] = "";
                                // AcceptChanges commits the removals and edits, so the rows are
                                // not left pending as modified.
                                dtProp.AcceptChanges();
                            }

                            // The id is recorded before the recursive call. For A→B→C, clearing A
                            // blanks B, the recursion blanks C, and when each recursion reaches
                            // its own id, that id is already in the list and is not processed
                            // twice.
                            arrpropclear.Add(strpid);
                            ClearDepenPropVals(strpid, ref arrpropclear, dtExt_prop, ref dtProp);
                        }
                    }

                }
                // After its dependents, the property itself is blanked unless an earlier step
                // already did so.
                if (!arrpropclear.Contains(strpropid))
                {
                    DataRow[] drp = dtProp.Select("PROPERTYID='" + strpropid + "'");
                    if (drp.Count() > 0)
                    {
                        if (drp.Count() == 1)
                        {
                            drp[0]["PROPERTYVALUE"] = "";
                            dtProp.AcceptChanges();
                        }
                        else
                        {
                            for (int i = drp.Count() - 1; i >= 1; i--)
                            {
                                dtProp.Rows.Remove(drp[i]);
                            }
                            drp[0]["PROPERTYVALUE"] = "";
                            dtProp.AcceptChanges();
                        }
                        // Recorded here only when a matching row existed, so an id with no rows
                        // can be looked up again on a later call.
                        arrpropclear.Add(strpropid);
                    }
                }
            }
            catch (Exception ex)
            {
                // Errors are displayed and not rethrown, so callers continue with the partly
                // cleared table.
                Common.Error_Display(ex);
            }
        }
        /// <summary>
        /// Builds a file name from the FLNAME template with the same substitutions, then appends
        /// Ext and strips invalid file-name characters. When no mapping applies, or the result is
        /// empty, the original filename is returned unchanged.
        /// </summary>
        public string SetMappedFileName(string Ext, DataTable dtProfPropMap, string profid, DataTable dtprop, string filename)
        {
            string strFormat = "";
            // The same non-empty and first-row profile check as the description builder.
            if (dtProfPropMap.Rows.Count > 0 && profid == dtProfPropMap.Rows[0]["PROFILEID"].ToString())
            {
                DataRow[] drpropmap = dtProfPropMap.Select("MAPPEDTO='FLNAME'");
                if (drpropmap.Count() > 0)
                {
                    strFormat = drpropmap[0]["FORMAT"].ToString();
                    // Opens a connection on the class-level DB field. It is closed only at the end
                    // of this template branch, even when an error occurs.
                    DB = new clsSQLDBOperation(Common.GetConnStr());
                    DB.OpenConnection();
                    try
                    {
                    foreach (DataRow dr in dtprop.Rows)
                    {
                        // As in the location builder, the "ID: MMM" token is expanded before "ID:
                        // MM" and the bare id last. Values are not cleaned here, but the whole
                        // name is cleaned at the end.
                        if (dr["DATATYPE"].ToString() == "Date")
                        {
                            if (dr["PROPERTYVALUE"].ToString() != "")
                            {
                                DateTime dpDate = DateTime.ParseExact(dr["PROPERTYVALUE"].ToString(), "M/d/yyyy", CultureInfo.InvariantCulture);
                                strFormat = strFormat.Replace(dr["PROPERTYID"].ToString() + ": DD", dpDate.ToString("dd"));
                                strFormat = strFormat.Replace(dr["PROPERTYID"].ToString() + ": MMM", dpDate.ToString("MMM"));
                                strFormat = strFormat.Replace(dr["PROPERTYID"].ToString() + ": MM", dpDate.ToString("MM"));
                                strFormat = strFormat.Replace(dr["PROPERTYID"].ToString() + ": YYYY", dpDate.ToString("yyyy"));
                                strFormat = strFormat.Replace(dr["PROPERTYID"].ToString() + ": Date", dr["PROPERTYVALUE"].ToString());
                                strFormat = strFormat.Replace(dr["PROPERTYID"].ToString(), dr["PROPERTYVALUE"].ToString());
                            }
                            else
                            {
                                strFormat = strFormat.Replace(dr["PROPERTYID"].ToString() + ": DD", "");
                                strFormat = strFormat.Replace(dr["PROPERTYID"].ToString() + ": MMM", "");
                                strFormat = strFormat.Replace(dr["PROPERTYID"].ToString() + ": MM", "");
                                strFormat = strFormat.Replace(dr["PROPERTYID"].ToString() + ": YYYY", "");
                                strFormat = strFormat.Replace(dr["PROPERTYID"].ToString() + ": Date", "");
                                strFormat = strFormat.Replace(dr["PROPERTYID"].ToString(), "");
                            }
                        }
                        else
                        {
                            strFormat = strFormat.Replace(dr["PROPERTYID"].ToString(), dr["PROPERTYVALUE"].ToString());
                        }
                    }

                    // Unlike the other builders, this method checks for the full bracketed token.
                    if (strFormat.Contains("<<FILENAME>>"))
                    {
                        if (filename != "")
                        {
                            strFormat = strFormat.Replace("<<FILENAME>>", Path.GetFileNameWithoutExtension(filename));
                        }
                        else
                        {
                            strFormat = strFormat.Replace("<<FILENAME>>", "");
                        }
                    }
                    if (strFormat.Contains("DDMMYYYY"))
                    {
                        strFormat = strFormat.Replace("<<DDMMYYYY>>", DateTime.Now.ToString("ddMMyyyy"));
                    }
                    if (strFormat.Contains("MMDDYYYY"))
                    {
                        strFormat = strFormat.Replace("<<MMDDYYYY>>", DateTime.Now.ToString("MMddyyyy"));
                    }
                    if (strFormat.Contains("<<YYYYMMDD>>"))
                    {
                        strFormat = strFormat.Replace("<<YYYYMMDD>>", DateTime.Now.ToString("yyyyMMdd"));
                    }
                    if (strFormat.Contains("<<DD>>"))
                    {
                        strFormat = strFormat.Replace("<<DD>>", DateTime.Now.ToString("dd"));
                    }
                    if (strFormat.Contains("<<DDD>>"))
                    {
                        strFormat = strFormat.Replace("<<DDD>>", DateTime.Now.ToString("ddd"));
                    }
                    if (strFormat.Contains("<<MM>>"))
                    {
                        strFormat = strFormat.Replace("<<MM>>", DateTime.Now.ToString("MM"));
                    }
                    if (strFormat.Contains("<<MMM>>"))
                    {
                        strFormat = strFormat.Replace("<<MMM>>", DateTime.Now.ToString("MMM"));
                    }
                    if (strFormat.Contains("<<YY>>"))
                    {
                        strFormat = strFormat.Replace("<<YY>>", DateTime.Now.ToString("yy"));
                    }
                    if (strFormat.Contains("<<YYYY>>"))
                    {
                        strFormat = strFormat.Replace("<<YYYY>>", DateTime.Now.ToString("yyyy"));
                    }
                    if (strFormat.Contains("<<HHmmss>>"))
                    {
                        strFormat = strFormat.Replace("<<HHmmss>>", DateTime.Now.ToString("HHmmss"));
                    }
                    if (strFormat.Contains("<<hhmmsstt>>"))
                    {
                        strFormat = strFormat.Replace("<<hhmmsstt>>", DateTime.Now.ToString("hhmmsstt"));
                    }
                    if (strFormat.Contains("<<tt>>"))
                    {
                        strFormat = strFormat.Replace("<<tt>>", DateTime.Now.ToString("tt"));
                    }
                    if (strFormat.Contains("<<hh>>"))
                    {
                        strFormat = strFormat.Replace("<<hh>>", DateTime.Now.ToString("hh"));
                    }
                    if (strFormat.Contains("<<mm>>"))
                    {
                        strFormat = strFormat.Replace("<<mm>>", DateTime.Now.ToString("mm"));
                    }
                    if (strFormat.Contains("<<ss>>"))
                    {
                        strFormat = strFormat.Replace("<<ss>>", DateTime.Now.ToString("ss"));
                    }
                    if (strFormat.Contains("<<HH>>"))
                    {
                        strFormat = strFormat.Replace("<<HH>>", DateTime.Now.ToString("HH"));
                    }
                    }
                    finally
                    {
                        DB.closeConnection();
                        DB.Dispose();
                    }
                }
                // Ext is added only when the template produced something, and it is added before
                // the invalid-character pass.
                if (strFormat != "")
                {
                    strFormat = strFormat + Ext;
                }
            }
            if (strFormat != "")
            {
                // Here the whole name is cleaned, template text included, so any backslash or
                // slash in the template is removed as well. A file name cannot contain folders.
                string invalidchars = new string(System.IO.Path.GetInvalidFileNameChars());
                for (int chrs = 0; chrs < invalidchars.Length; chrs++)
                {
                    char c = invalidchars[chrs];
                    strFormat = strFormat.Replace((c.ToString()), "");
                }
                // When no extension was given, anything that looks like one is cut off.
                // "Report.v2" becomes "Report", while a name ending in "." is kept as it is.
                if (!strFormat.EndsWith(".") && Ext == "")
                {
                    strFormat = Path.GetFileNameWithoutExtension(strFormat) + Ext;
                }
            }
            else
            {
                // With no usable template, the caller's original file name passes through
                // unchanged.
                strFormat = filename;
            }
            return strFormat;

        }
    }
}
