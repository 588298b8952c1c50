/*
 * Validates profile property values held in DataTable rows, reading the PROPERTYID, PROPERTYNAME,
 * PROPERTYVALUE, UNIQUEVAL, REQUIREDFIELD, MASKID, EDITMASK and MASKTYPE columns, and gathers
 * problems as appended message text. ValidateFileFolderProfilePropertiesValues checks required
 * values, masks and repeated values within the table. ValidateUniqueValues checks values against
 * stored file and folder properties through CheckUniqueVal. ValidateMask sends each value to a
 * date, numeric or regex check; on a mismatch the check writes a hint into STRERRORSTRING, which
 * the caller reads right after a false result. Two builders return lookup tables pairing English
 * search keywords with display labels.
 */
using System;
using System.Collections;
using System.Data;
using System.Linq;
using System.Web;
using System.Web.Security;
using System.Web.UI;
using System.Web.UI.HtmlControls;
using System.Web.UI.WebControls;
using System.Web.UI.WebControls.WebParts;
using Resources;
using System.IO;
using System.Globalization;

namespace EvlaVia
{
    #region<ValidateProperties class>
       
        public partial class ClsProfile : IDisposable 
        {
            #region<Vailidate File properties>

            /// <summary>
            /// Returns every duplicate message joined with no separator, or an empty string when
            /// none is found. With blnfileprop false, only the database check runs; with it true,
            /// repeats inside the table are counted as well.
            /// </summary>
            public string ValidateUniqueValues(string FileName, DataTable ProfileProperties,bool blnfileprop=false)
            {
                string strerrormsg = "";
                if (!blnfileprop)
                {
                    foreach (DataRow DR in ProfileProperties.Rows)
                    {
                        // A boolean column value turns into "True" through ToString, so this
                        // exact, case-sensitive comparison matches rows flagged unique; empty
                        // values are never checked.
                        if (DR["UNIQUEVAL"].ToString() == "True" && DR["PROPERTYVALUE"].ToString() != "")
                        {
                            if (CheckUniqueVal(DR["PROPERTYID"].ToString(), DR["PROPERTYVALUE"].ToString()))
                            {
                                strerrormsg = strerrormsg + Resources.Resource.ProfProp_DupMsg + DR["PROPERTYNAME"].ToString();
                            }
                        }
                    }
                }
                else
                {
                    // Holds property IDs whose in-table count has already run. Only the first row
                    // with a non-blank value for an ID is compared with the others. For example,
                    // rows for ID 7 holding "x", "x" and "y" give one message from the first row,
                    // and the "y" row is never counted.
                    ArrayList propertyids = new ArrayList();
                    foreach (DataRow DR in ProfileProperties.Rows)
                    {
                        if (!propertyids.Contains(DR["PROPERTYID"].ToString()))
                        {
                            if (!string.IsNullOrWhiteSpace(DR["PROPERTYVALUE"].ToString()))
                            {
                                propertyids.Add(DR["PROPERTYID"].ToString());
                                // Counts rows with the same ID and value that are flagged unique,
                                // the current row included, so a count above one means the value
                                // repeats.
                                var count = ProfileProperties.AsEnumerable().Where(n => n["PROPERTYVALUE"].ToString() == DR["PROPERTYVALUE"].ToString() && n["UNIQUEVAL"].ToString() == "True" && n["PROPERTYID"].ToString() == DR["PROPERTYID"].ToString());
                                if (count.Count() > 1)
                                {
                                    strerrormsg = strerrormsg + Resources.Resource.ProfProp_DupMsg + DR["PROPERTYNAME"].ToString();
                                }
                            }
                        }

                        // Runs for every row, apart from the in-table count, so one row can add
                        // both an in-table message and a stored-value message.
                        if (DR["UNIQUEVAL"].ToString() == "True" && DR["PROPERTYVALUE"].ToString() != "")
                        {
                            if (CheckUniqueVal(DR["PROPERTYID"].ToString(), DR["PROPERTYVALUE"].ToString()))
                            {
                                strerrormsg = strerrormsg + Resources.Resource.ProfProp_DupMsg + DR["PROPERTYNAME"].ToString();
                            }
                        }
                    }
                }

                return strerrormsg;
            }

            /// <summary>
            /// Returns all messages for the table, each ending in the two characters backslash and
            /// n rather than a real newline, or an empty string when every row passes.
            /// </summary>
            public string ValidateFileFolderProfilePropertiesValues(DataTable ProfileProperties)
            {               
                string strerrormsg = "";
                ArrayList uniqueprop = new ArrayList();
                foreach (DataRow DR in ProfileProperties.Rows)
                {
                    // The value is trimmed first, so a value that holds only whitespace counts as
                    // missing.
                    if (DR["REQUIREDFIELD"].ToString() == "True" && (DR["PROPERTYVALUE"].ToString().Trim() == ""))
                    {
                        strerrormsg += string.Format("{0} " + Resources.messages.A364 + "\\n", DR["PROPERTYNAME"].ToString());
                    }
                    // The mask check runs only when a mask is attached and the value is non-blank.
                    // The date and number parsing always uses the en-US culture, whatever culture
                    // the user has.
                    if (DR["MASKID"].ToString() != "" && (DR["PROPERTYVALUE"].ToString().Trim() != ""))
                    {
                        if (!ValidateMask(DR["PROPERTYVALUE"].ToString(), DR["EDITMASK"].ToString(), CultureInfo.CreateSpecificCulture("en-US"), DR["MASKTYPE"].ToString()))
                        {
                            // STRERRORSTRING holds the hint that the failing mask check has just
                            // written, such as a sample value in the expected layout.
                            strerrormsg = strerrormsg + STRERRORSTRING + " For " + DR["PROPERTYNAME"].ToString() + "\\n";
                        }
                    }

                    if (DR["UNIQUEVAL"].ToString().ToUpper() == "TRUE" && DR["PROPERTYVALUE"].ToString().Trim() != "")
                    {
                        // The required and mask checks have already run for this row, so continue
                        // only skips the repeat count for an ID that has been counted before.
                        if (uniqueprop.Contains(DR["PROPERTYID"]))
                        {
                            continue;
                        }
                        uniqueprop.Add(DR["PROPERTYID"].ToString().Trim());
                        // Unlike ValidateUniqueValues, this count ignores the other rows'
                        // UNIQUEVAL flag and compares the values untrimmed. For example, two rows
                        // of one ID both holding "A1" give a count of 2 and one message, and a
                        // third such row is skipped at the check above.
                        var count = ProfileProperties.AsEnumerable().Where(n => n["PROPERTYVALUE"].ToString() == DR["PROPERTYVALUE"].ToString() && n["PROPERTYID"].ToString() == DR["PROPERTYID"].ToString());
                        if (count.Count() > 1)
                        {
                            strerrormsg = strerrormsg + "Duplicate values are not allowed  in " + DR["PROPERTYNAME"].ToString() + "\\n";
                        }
                    }

                }
                return strerrormsg;
            }




            /// <summary>
            /// Returns true when the value already exists for this property in FILEPROPERTIES or
            /// FOLDERPROPERTIES. It returns false when the value is not found and also when the
            /// query fails, so callers treat an error as no duplicate. The finally block always
            /// closes and disposes the connection.
            /// </summary>
            public Boolean CheckUniqueVal(string strpropid, string strpropval)
            {
                DBOperation.clsSQLDBOperation objclsSQLDBOperation=new DBOperation.clsSQLDBOperation(Common.GetConnStr());
                try
                {
                    int val;
                    // Doubles each single quote so the value stays inside its quoted literal, for
                    // example it's becomes it''s.
                    string safepropid = QuoteSqlValue(strpropid);
                    string safepropval = QuoteSqlValue(strpropval);
                    objclsSQLDBOperation.OpenConnection();
                    // When strfilefolderid is set, the item it names is left out of both lookups,
                    // so re-saving an item does not clash with its own stored value.
                    if (strfilefolderid != "")
                    {
                        // Path.GetFileName keeps only the text after the last directory separator,
                        // so a value such as docs\123 yields 123 as the excluded ID.
                        string safeid = QuoteSqlValue(Path.GetFileName(strfilefolderid));
                        // IF EXISTS makes the scalar 1 or 0, and Convert.ToInt32 turns it into
                        // val.
                        val = Convert.ToInt32(objclsSQLDBOperation.cmdExecuteScalar("IF EXISTS (SELECT FILEID FROM FILEPROPERTIES WHERE PROPERTYID='" + safepropid + "' AND PROPERTYVALUE ='" + safepropval + "' AND FILEID<>'" + safeid + "') SELECT 1 ELSE SELECT 0", false));
                        // The folder table is queried only when no file matched, so a match in
                        // either table is enough.
                        if (val == 0)
                        {
                            val = Convert.ToInt32(objclsSQLDBOperation.cmdExecuteScalar("IF EXISTS (SELECT FOLDERID FROM FOLDERPROPERTIES WHERE PROPERTYID='" + safepropid + "' AND PROPERTYVALUE ='" + safepropval + "' AND FOLDERID<>'" + safeid + "') SELECT 1 ELSE SELECT 0", false));
                        }
                    }
                    else {
                        val = Convert.ToInt32(objclsSQLDBOperation.cmdExecuteScalar("IF EXISTS (SELECT FILEID FROM FILEPROPERTIES WHERE PROPERTYID='" + safepropid + "' AND PROPERTYVALUE ='" + safepropval + "') SELECT 1 ELSE SELECT 0", false));
                        if (val == 0)
                        {
                            val = Convert.ToInt32(objclsSQLDBOperation.cmdExecuteScalar("IF EXISTS (SELECT FOLDERID FROM FOLDERPROPERTIES WHERE PROPERTYID='" + safepropid + "' AND PROPERTYVALUE ='" + safepropval + "') SELECT 1 ELSE SELECT 0", false));
                        }
                    }

                    if (val == 0)
                        return false;
                    else
                        return true;
                }
                catch (Exception ex)
                {
                    Common.Error_Display(ex);
                    return false;
                }
                finally {
                    objclsSQLDBOperation.closeConnection();
                    objclsSQLDBOperation.Dispose();
                }
            }

            /// <summary>
            /// A null value stays null, and concatenating null in C# adds nothing, so a null ID
            /// produces an empty literal ''.
            /// </summary>
            private static string QuoteSqlValue(string value)
            {
                return value == null ? null : value.Replace("'", "''");
            }

            /// <summary>
            /// Picks the check from the upper-cased mask type. DATETIME, NUMERIC and REGEX run real
            /// checks, NUMERIC_MASK is accepted without looking at the value, and any other type
            /// returns false without writing a hint. Exceptions are reported and turned into false.
            /// </summary>
            public Boolean ValidateMask(string strval, string mask, System.Globalization.CultureInfo culture, string masktype)
            {
                Boolean blnisvalid;
                try
                {
                    if (masktype.ToUpper(cl) == "DATETIME")
                    {
                        blnisvalid = validatedatetimemask(strval, mask, culture);
                        if (blnisvalid)
                        {
                            return true;
                        }
                        else
                        {
                            return false;
                        }
                    }
                    if (masktype.ToUpper(cl) == "NUMERIC")
                    {
                        blnisvalid = validatenumericemask(strval, mask, culture);
                        if (blnisvalid)
                        {
                            return true;
                        }
                        else
                        {
                            return false;
                        }
                    }
                    if (masktype.ToUpper(cl) == "REGEX")
                    {
                        blnisvalid = validateregexmask(strval, mask, culture);
                        if (blnisvalid)
                        {
                            return true;
                        }
                        else
                        {
                            return false;
                        }
                    }
                    if (masktype.ToUpper(cl) == "NUMERIC_MASK")
                    {
                        return true;
                    }
                    return false;
                }
                catch (Exception ex)
                {
                    Common.Error_Display(ex);
                    return false;
                }
            }

            /// <summary>
            /// Parses the value, formats it back with the mask and requires an exact string match,
            /// so the value must follow the mask's layout character for character. A date typed
            /// without leading zeros parses, but it fails against a mask that pads with zeros.
            /// </summary>
            private Boolean validatedatetimemask(string strval, string mask, System.Globalization.CultureInfo culture)
            {

                try
                {
                    DateTime dt;
                    if (DateTime.TryParse(strval, culture, DateTimeStyles.None, out dt))
                    {
                        if (dt.ToString(mask, culture) == strval)
                        {
                            return true;
                        }
                        else
                        {
                            //THE DATE ENTERED IS IN A CORRECT FORMAT BUT IT SUPPLIES INCORRECT VALUES
                            STRERRORSTRING = Resources.Resource.ProFprop_MaskMsg + dt.ToString(mask, culture);
                            return false;
                        }
                    }
                    else
                    {//THE DATE ENTERED IS NOT IN A CORRECT FORMAT
                        // The value did not parse at all, so the current time formatted with the
                        // mask is shown as the example.
                        STRERRORSTRING = Resources.Resource.ProFprop_MaskMsg + DateTime.Now.ToString(mask, culture);
                        return false;
                    }

                }
                catch (Exception ex)
                {
                    Common.Error_Display(ex);
                    return false;
                }
            }

            /// <summary>
            /// Uses the same round trip as the date check. NumberStyles.Any lets currency symbols,
            /// group separators and exponents parse. For example, with mask N2 in en-US, "1234.5"
            /// parses but formats to "1,234.50", so it fails and that text becomes the hint, while
            /// "1,234.50" passes.
            /// </summary>
            private Boolean validatenumericemask(string strval, string mask, System.Globalization.CultureInfo culture)
            {

                try
                {
                    Decimal decnum;
                    if (Decimal.TryParse(strval, System.Globalization.NumberStyles.Any, culture, out decnum))
                    {
                        if (decnum.ToString(mask, culture) == strval)
                        {
                            return true;
                        }
                        else
                        {
                            STRERRORSTRING = Resources.Resource.ProFprop_MaskMsg + decnum.ToString(mask, culture);
                            return false;
                        }
                    }
                    else
                    {
                        // For text that does not parse, the hint is the number 100000 formatted
                        // with the mask, which reads 100,000.00 with mask N2.
                        STRERRORSTRING = Resources.Resource.ProFprop_MaskMsg + 100000.ToString(mask, culture);
                        return false;
                    }

                }
                catch (Exception ex)
                {
                    Common.Error_Display(ex);
                    return false;
                }

            }

            /// <summary>
            /// IsMatch succeeds when the pattern matches any part of the value, so a pattern needs
            /// ^ and $ to cover the whole value. For example, \d+ accepts "a1".
            /// </summary>
            private Boolean validateregexmask(string strval, string mask, System.Globalization.CultureInfo culture)
            {

                try
                {
                    // An invalid pattern throws here, and the catch returns false without writing
                    // a hint into STRERRORSTRING.
                    System.Text.RegularExpressions.Regex reg = new System.Text.RegularExpressions.Regex(mask);
                    if (reg.IsMatch(strval))
                    {
                        return true;
                    }
                    else
                    {
                        STRERRORSTRING = Resources.Resource.ProfProp_MaskErr;
                        return false;
                    }


                }
                catch (Exception ex)
                {
                    Common.Error_Display(ex);
                    return false;
                }
            }

            #endregion


            /// <summary>
            /// Builds the search operator list. The English column holds the keyword and Reg_Lang
            /// holds the label from resources. The numbered comments give each row's position, and
            /// row 0 is a blank entry for no choice. Returns null if building fails.
            /// </summary>
            private DataTable CreateDateCriteriaTable()
            {
                try
                {
                    DataTable dtc = new DataTable();
                    DataColumn dc;
                    DataRow dr;

                    // System.Type.GetType("System.String") resolves to the string type, so both
                    // columns hold text.
                    dc = new DataColumn("English", System.Type.GetType("System.String"));
                    DataColumn dc1 = new DataColumn("Reg_Lang", System.Type.GetType("System.String"));
                    dtc.Columns.Add(dc);
                    dtc.Columns.Add(dc1);

                    //0
                    dr = dtc.NewRow();
                    dr[0] = "";
                    dr[1] = "";
                    dtc.Rows.Add(dr);
                    //1
                    dr = dtc.NewRow();
                    dr[0] = "IS";
                    dr[1] = Resources.Resource.Search_Crit_IS;
                    dtc.Rows.Add(dr);
                    //2
                    dr = dtc.NewRow();
                    dr[0] = "=";
                    dr[1] = Resources.Resource.Search_Crit_Eq;
                    dtc.Rows.Add(dr);
                    //3
                    dr = dtc.NewRow();
                    dr[0] = ">";
                    dr[1] = Resources.Resource.Search_Crit_GT;                        
                    dtc.Rows.Add(dr);
                    //4
                    dr = dtc.NewRow();
                    dr[0] = "<";
                    dr[1] = Resources.Resource.Search_Crit_LT;
                    dtc.Rows.Add(dr);
                    //5
                    dr = dtc.NewRow();
                    dr[0] = "IN";
                    dr[1] = Resources.Resource.Search_IN;
                    dtc.Rows.Add(dr);
                    //6
                    dr = dtc.NewRow();
                    dr[0] = "WITHIN";
                    dr[1] = Resources.Resource.Search_WithIn;
                    dtc.Rows.Add(dr);
                    return dtc;
                }
                catch (Exception ex)
                {
                    Common.Error_Display(ex);
                    return null;
                }
            }

            /// <summary>
            /// Builds the relative date range list in the same two-column shape, with a blank row 0
            /// and rows in the order the numbered comments show. Returns null if building fails.
            /// </summary>
            private DataTable CreateDateTable()
            {
                try
                {
                    DataTable dt = new DataTable();
                    DataColumn dc;
                    DataRow dr;
                    dc = new DataColumn("English", System.Type.GetType("System.String"));
                    DataColumn dc1 = new DataColumn("Reg_Lang", System.Type.GetType("System.String"));
                    dt.Columns.Add(dc);
                    dt.Columns.Add(dc1);

                    //0
                    dr = dt.NewRow();
                    dr[0] = "";
                    dr[1] = "";
                    dt.Rows.Add(dr);
                    //1
                    dr = dt.NewRow();
                    dr[0] = "TODAY";
                    dr[1] = Resources.Resource.Search_Today;
                    dt.Rows.Add(dr);
                    //2
                    dr = dt.NewRow();
                    dr[0] = "YESTERDAY";
                    dr[1] = Resources.Resource.Search_Yesterday;
                    dt.Rows.Add(dr);
                    //3
                    dr = dt.NewRow();
                    dr[0] = "THISWEEK";
                    dr[1] = Resources.Resource.Search_Thisweek;
                    dt.Rows.Add(dr);
                    //4
                    dr = dt.NewRow();
                    dr[0] = "LASTWEEK";
                    dr[1] = Resources.Resource.Search_Lastweek;
                    dt.Rows.Add(dr);
                    //5
                    dr = dt.NewRow();
                    dr[0] = "THISMONTH";
                    dr[1] = Resources.Resource.Search_ThisMonth;
                    dt.Rows.Add(dr);
                    //6
                    dr = dt.NewRow();
                    dr[0] = "LASTMONTH";
                    dr[1] = Resources.Resource.Search_LastMonth;
                    dt.Rows.Add(dr);
                    //7
                    dr = dt.NewRow();
                    dr[0] = "LAST3MONTHS";
                    // Rows 7 and 8 use fixed English labels rather than resource strings, so they
                    // are not localized.
                    dr[1] = "Last 3 months";
                    dt.Rows.Add(dr);
                    //8
                    dr = dt.NewRow();
                    dr[0] = "LAST6MONTHS";
                    dr[1] = "Last 6 months";
                    dt.Rows.Add(dr);
                    //9
                    dr = dt.NewRow();
                    dr[0] = "THISYEAR";
                    dr[1] = Resources.Resource.Search_ThisYear;
                    dt.Rows.Add(dr);
                    //10
                    dr = dt.NewRow();
                    dr[0] = "LASTYEAR";
                    dr[1] = Resources.Resource.Search_LastYear;
                    dt.Rows.Add(dr);
                    return dt;
                }
                catch (Exception ex)
                {
                    Common.Error_Display(ex);
                    return null;
                }
            }
        }
        #endregion
    
}
