/*
 * Edits a folder's document-ID pattern, shown as tokens in a DevExpress token box inside
 * dvDocIdViewer. Each request, postbacks included, reads ffID and tokens. If
 * PropertyDisplay.FillDocId returns rows, the page splits the tokens string on '<': cabinet,
 * first-level folder and parent folder placeholders become the resource labels DI17, DI19 and
 * DI21, counter pieces become "<<...>>" tokens, and any other piece is added unchanged. When the
 * post-back argument holds "confirmupdate##", the edited tokens are mapped back to CABNAME,
 * FLFNAME, PFDNAME, COUNTER and GLOBAL placeholders and saved through DOCID_UPDATE_DELETION. Two
 * static web methods set the global counter start and read the current counter position.
 */
using System;
using System.Data;
using System.Collections;
using System.Linq;
using System.Web;
using System.Web.Services;
using System.Web.UI.WebControls;
using System.Web.UI;
using System.Web.UI.HtmlControls;
using DevExpress.Web;

namespace EvlaVia
{
    public partial class DvDocIdEdit : System.Web.UI.Page
    {
        protected HtmlForm form1;
        protected ScriptManager scriptmanager1;
        protected ASPxPanel ASPxPanel1;
        protected Controls.dvDocIdViewer dvDocIdViewer;
        protected ASPxButton btnOk;
        protected ASPxButton btnCancel;
        protected UpdatePanel updateconfirm;
        protected ASPxPopupControl confirmEditandDeleteToken;
        protected ASPxLabel lblEditDeleteMsg;
        protected ASPxCheckBox chkEditDelete;
        protected ASPxButton btnYes;
        protected ASPxButton btnNo;
        DBOperation.clsSQLDBOperation DB = null;

        protected override void InitializeCulture()
        {
            System.Threading.Thread.CurrentThread.CurrentCulture = new System.Globalization.CultureInfo(System.Configuration.ConfigurationManager.AppSettings["LNCulture"], false);
            System.Threading.Thread.CurrentThread.CurrentUICulture = new System.Globalization.CultureInfo(System.Configuration.ConfigurationManager.AppSettings["LNCulture"], false);
            base.InitializeCulture();
        }
        #region UDF's

        /// <summary>
        /// Appends a space to str, recursively, until str no longer occurs in tokencollection, so
        /// the returned label differs from those already in the box. For example, with "Lbl" and
        /// "Lbl " both present, "Lbl" and then "Lbl " are found, and "Lbl  " (two spaces) is
        /// returned.
        /// </summary>
        public string getvalue(string str, string tokencollection)
        {
            if (tokencollection.ToString().Contains(str))
            {
                str = str + " ";
                return getvalue(str, tokencollection);

            }
            else
                return str;
        }

        #endregion


        protected void Page_Load(object sender, EventArgs e)
        {
            try
            {
                Common.CheckUserLogin(false);


                // A missing ffID or tokens parameter makes Trim throw on null, and the catch at
                // the end reports it.
                string CID = Request["ffID"].Trim();
                string STKNS = Request["tokens"].Trim();

                string FrTknName="";

          
                using (PropertyDisplay PD = new PropertyDisplay())
                {
                    using (DataSet DS = new DataSet())
                    {
                        // The table returned by FillDocId is looked up below by the name
                        // "dvdocid", so only a table with that name triggers token loading.
                        DS.Tables.Add(PD.FillDocId(CID));


                        // The token box is reached by walking the viewer's control tree
                        // ASPxRoundPanel1 → ASPxPanel1 → aspxDvDocIdtoken. If any of these IDs
                        // changes, a null reference is thrown and reported by the catch.
                        DevExpress.Web.ASPxTokenBox txtndocidtoken = ((this.dvDocIdViewer.FindControl("ASPxRoundPanel1") as ASPxRoundPanel).FindControl("ASPxPanel1") as ASPxPanel)
                            .FindControl("aspxDvDocIdtoken") as DevExpress.Web.ASPxTokenBox;
                        (this.dvDocIdViewer.FindControl("ASPxHiddenField1") as DevExpress.Web.ASPxHiddenField)["OPENFOR"] = Resources.messages.DI8.ToString();

                        if (DS.Tables["dvdocid"].Rows.Count > 0)
                        {
                            string getstkns = STKNS.ToString();
                            string strtknname = "";
                            // Splitting on '<' gives pieces such as "Cabinet Name>>-" or
                            // "Counter:5>>-x" from a pattern like "<<Cabinet
                            // Name>>-<<Counter:5>>-x"; runs of '<' also produce empty pieces,
                            // which reach the final else.
                            string[] spltvlsnstkns = getstkns.Split('<');
                            for (int i = 0; i < spltvlsnstkns.Length; i++)
                            {
                                if (spltvlsnstkns[i].Contains("Cabinet Name>>"))
                                {
                                    FrTknName = Resources.messages.DI17.ToString();
                                    // The label is checked against the box's current text, so a
                                    // label added again gets extra trailing spaces and stays a
                                    // separate token. The save path trims those spaces off again.
                                    string getvl = getvalue(FrTknName, ((ASPxEditBase)txtndocidtoken).Value.ToString());
                                    txtndocidtoken.Tokens.Add(getvl);//Cabinet Name>> to add
                                    // The placeholder is replaced by a single space, so "Cabinet
                                    // Name>>-" leaves " -". That remainder is added as its own
                                    // token unless it is only the lone space.
                                    strtknname = spltvlsnstkns[i].Replace("Cabinet Name>>", " ");
                                    if ((strtknname.ToString() != " "))
                                        txtndocidtoken.Tokens.Add(strtknname.ToString());

                                }
                                else if (spltvlsnstkns[i].Contains("First Level Folder>>"))
                                {
                                    FrTknName = Resources.messages.DI19.ToString();
                                    string getvl = getvalue(FrTknName, ((ASPxEditBase)txtndocidtoken).Value.ToString());
                                    txtndocidtoken.Tokens.Add(getvl);//First Level Folder>>
                                    strtknname = spltvlsnstkns[i].Replace("First Level Folder>>", " ");
                                    if ((strtknname.ToString() != " "))
                                        txtndocidtoken.Tokens.Add(strtknname.ToString());

                                }

                                else if (spltvlsnstkns[i].Contains("Parent Folder Name>>"))
                                {
                                    FrTknName = Resources.messages.DI21.ToString();
                                    string getvl = getvalue(FrTknName, ((ASPxEditBase)txtndocidtoken).Value.ToString());
                                    txtndocidtoken.Tokens.Add(getvl);//Parent Folder Name>>
                                    strtknname = spltvlsnstkns[i].Replace("Parent Folder Name>>", " ");
                                    if ((strtknname.ToString() != " "))
                                        txtndocidtoken.Tokens.Add(strtknname.ToString());

                                }
                                else if (spltvlsnstkns[i].Contains("Counter:"))
                                {
                                    // Splitting "Counter:5>>-x" on '>' gives "Counter:5", "" and
                                    // "-x". The tokens added are "<<Counter:5>>" and "-x". A piece
                                    // with fewer than two '>' characters throws IndexOutOfRange,
                                    // which the catch reports.
                                    string[] strcount = spltvlsnstkns[i].Split('>');
                                    txtndocidtoken.Tokens.Add("<<" + strcount[0] + ">>");//Counter>>
                                    txtndocidtoken.Tokens.Add(strcount[2]);
                                }

                                else if (spltvlsnstkns[i].Contains("Global counter:"))
                                {
                                    string[] gstrcount = spltvlsnstkns[i].Split('>');
                                    txtndocidtoken.Tokens.Add("<<" + gstrcount[0] + ">>");//Gobalcounter>>
                                    txtndocidtoken.Tokens.Add(gstrcount[2]);
                                }

                                else
                                {

                                    txtndocidtoken.Tokens.Add(spltvlsnstkns[i]);
                                }

                            }
                        }

                        // added to refelect the values from popup

                        if ((Request[postEventArgumentID] != null))
                        {

                            // The post-back argument is expected to look like
                            // "confirmupdate##A♠B♠C". Splitting on '#' puts the ♠-separated token
                            // list in the third element, and any further '#' would cut that list
                            // short.
                            if ((Request[postEventArgumentID]).Contains("confirmupdate##"))

                            {            


                            // Disposed in the finally block around the stored-procedure call at
                            // the end of this branch.
                            DBOperation.clsSQLDBOperation odb = new DBOperation.clsSQLDBOperation(Common.GetConnStr());
                            string[] gstring = (Request[postEventArgumentID]).Split('#');
                            string htmvalue = "";
                            // fv is the token list without separators. When it is empty, no tokens
                            // remain, and DOCID and STARTFROM are sent as DBNull.
                            string fv = (gstring[2]).Replace("♠", "");
                            string[] arraytoken = (gstring[2]).Split('♠');
                            string ScounterVal = "";
                            if (fv != "")
                            {
                                System.Collections.ArrayList atoken = new System.Collections.ArrayList();
                                for (int j = 0; j < arraytoken.Length; j++)
                                {
                                    // The labels are compared after Trim, so labels that getvalue
                                    // padded with spaces still map back to the same placeholder.
                                    if (arraytoken[j].Trim() == Resources.messages.DI17.ToString())
                                    {
                                        //add

                                        atoken.Add("<<CABNAME>>");
                                    }
                                    else if (arraytoken[j].Trim() == Resources.messages.DI19.ToString())
                                    {
                                        //add
                                        atoken.Add("<<FLFNAME>>");
                                    }
                                    else if (arraytoken[j].Trim() == Resources.messages.DI21.ToString())
                                    {
                                        //add
                                        atoken.Add("<<PFDNAME>>");
                                    }
                                    else if (arraytoken[j].Contains("<<Counter:"))
                                    {
                                        // "<<Counter:5>>" splits on ':' into "<<Counter" and
                                        // "5>>", and trimming '<' and '>' leaves 5. STARTFROM is
                                        // built as "local,global". A counter alone gives "5,", and
                                        // a global counter that follows makes "5,7".
                                        string[] strarrcountVal = arraytoken[j].Split(':');
                                        atoken.Add("<<COUNTER>>");
                                        if (ScounterVal == "")
                                        {
                                            ScounterVal = strarrcountVal[1].Trim(new Char[] { '<', '>' }) + ",";
                                        }
                                        else
                                        {
                                            ScounterVal = strarrcountVal[1].Trim(new Char[] { '<', '>' }) + ScounterVal; 

                                        }
                                    }
                                    else if (arraytoken[j].Contains("<<Global counter:"))
                                    {
                                        // A global counter of 7 alone gives ",7". If a local
                                        // counter of 5 follows it, the counter branch prepends and
                                        // the result is "5,7", so the order of the two tokens does
                                        // not change the result.
                                        string[] strgarrcountVal = arraytoken[j].Split(':');
                                        atoken.Add("<<GLOBAL>>");
                                        if (ScounterVal == "")
                                        {
                                            ScounterVal = "," + strgarrcountVal[1].Trim(new Char[] { '<', '>' });
                                        }
                                        else
                                        {
                                            ScounterVal += strgarrcountVal[1].Trim(new Char[] { '<', '>' });

                                        }

                                    }
                                    else
                                    {
                                        //add
                                        atoken.Add(arraytoken[j].Trim(new Char[] { '<', '>' }));
                                    }
                                }
                                // Tokens are joined with no separator, so ["<<CABNAME>>", "-",
                                // "<<COUNTER>>"] becomes "<<CABNAME>>-<<COUNTER>>".
                                for (int k = 0; k < atoken.Count; k++)
                                {
                                    htmvalue += atoken[k];
                                }
                            }
                            // The popup is looked up by its ID on the page, and its chkEditDelete
                            // checkbox decides APPLYTOFILESFOLDER below.
                            DevExpress.Web.ASPxPopupControl popup = this.Page.FindControl("confirmEditandDeleteToken") as DevExpress.Web.ASPxPopupControl;
                            DevExpress.Web.ASPxCheckBox lblDeleteConfirm = popup.FindControl("chkEditDelete") as DevExpress.Web.ASPxCheckBox; 


                            System.Collections.ArrayList anames = null;
                            System.Collections.ArrayList avalues = null;
                            
                            // All four branches send the same parameters, FID, DOCID, STARTFROM
                            // and APPLYTOFILESFOLDER. DOCID and STARTFROM are DBNull when no
                            // tokens remain, and APPLYTOFILESFOLDER takes the checkbox state. Each
                            // branch hides the popup.
                            if (lblDeleteConfirm.Checked==true)
                            {
                                odb.OpenConnection();
                                anames = new System.Collections.ArrayList();
                                avalues = new System.Collections.ArrayList();
                                if (htmvalue == "")
                                {
                                   
                                    anames.Add("FID");
                                    anames.Add("DOCID");
                                    anames.Add("STARTFROM");
                                    anames.Add("APPLYTOFILESFOLDER");

                                    avalues.Add(CID);
                                    avalues.Add(DBNull.Value);
                                    avalues.Add(DBNull.Value);
                                    avalues.Add(true);
                                    
                                    popup.ShowOnPageLoad = false;

                                }
                                else
                                {
                                   
                                    anames.Add("FID");
                                    anames.Add("DOCID");
                                    anames.Add("STARTFROM");
                                    anames.Add("APPLYTOFILESFOLDER");

                                    avalues.Add(CID);
                                    avalues.Add(htmvalue);
                                    avalues.Add(ScounterVal);
                                    avalues.Add( true);
                                    popup.ShowOnPageLoad = false;
                                  
                                }
                            }
                            else
                            {
                          
                                anames = new System.Collections.ArrayList();
                                avalues = new System.Collections.ArrayList();
                                if (htmvalue == "")
                                {                                    
                                    anames.Add("FID");
                                    anames.Add("DOCID");
                                    anames.Add("STARTFROM");
                                    anames.Add("APPLYTOFILESFOLDER");
                                    avalues.Add(CID);
                                    avalues.Add(DBNull.Value);
                                    avalues.Add(DBNull.Value);
                                    avalues.Add(false);
                                    popup.ShowOnPageLoad = false;

                                }
                                else
                                {                                   
                                    anames.Add("FID");
                                    anames.Add("DOCID");
                                    anames.Add("STARTFROM");
                                    anames.Add("APPLYTOFILESFOLDER");
                                    avalues.Add(CID);
                                    avalues.Add(htmvalue);
                                    avalues.Add(ScounterVal);
                                    avalues.Add(false);
                                    popup.ShowOnPageLoad = false;

                                }
                            }
                            try
                            {
                                // The names and values lists are matched by position, so both must
                                // keep the same order of four entries.
                                odb.storeProcedureNonQuery("DOCID_UPDATE_DELETION", anames, avalues);
                            }
                            finally
                            {
                                odb.Dispose();
                            }

                        }
                     }
                    }
                }


            }
            catch (Exception Ex)
            {
                Common.Error_Display(Ex);
            }
            

        }

        /// <summary>
        /// A static page method that sends the given start value as STARTFROM to
        /// DOCID_GLOBALCOUNTER. Errors are reported and then rethrown, so the caller sees the
        /// failure, and the connection object is disposed either way.
        /// </summary>
        [WebMethod]
        public static void globalCounterEntry(string globalcounter)
        {
            DBOperation.clsSQLDBOperation DB = new DBOperation.clsSQLDBOperation(Common.GetConnStr());
            try
            {
                DB.OpenConnection();
                System.Collections.ArrayList anames = null;
                System.Collections.ArrayList avalues = null;
                anames = new System.Collections.ArrayList();
                avalues = new System.Collections.ArrayList();
                anames.Add("STARTFROM");
                avalues.Add(globalcounter);

                DB.storeProcedureNonQuery("DOCID_GLOBALCOUNTER", anames, avalues);
                DB.closeConnection();
            }
            catch (Exception Ex)
            {
                Common.Error_Display(Ex);
                throw;
            }
            finally
            {
                DB.Dispose();
            }
        }

        /// <summary>
        /// Reads column S of the first row that DOCID_GETCURRENTPOSITION returns for the given ID,
        /// with a null ID sent as an empty string. Whether or not the ID is FD99999999, the result
        /// is that value, or an empty string when there are no rows or an error occurs.
        /// </summary>
        [WebMethod]
        public static string GETGLOBAL_LOCALCOUNTER(string strfid)
        {
            DBOperation.clsSQLDBOperation DB = new DBOperation.clsSQLDBOperation(Common.GetConnStr());
            DataTable dts = new DataTable();
            string GETVALUE = "";
            try
            {
                DB.OpenConnection();
                // Single quotes in the ID are doubled so that the value stays inside the SQL
                // string literal passed to the function.
                dts=DB.cmdDataTable("SELECT S from DOCID_GETCURRENTPOSITION ('" + (strfid ?? "").Replace("'", "''") + "')");
                if (strfid == "FD99999999")
                {
                    if (dts.Rows.Count > 0)
                    {
                        GETVALUE = dts.Rows[0]["S"].ToString();
                    }
                    else
                    {
                        GETVALUE = "";
                    }
                    
                }
                else
                {
                    if (dts.Rows.Count > 0)
                    {
                        GETVALUE = dts.Rows[0]["S"].ToString();
                    }
                }
                return GETVALUE;
            }
            catch (Exception Ex)
            {
                Common.Error_Display(Ex);
                return "";
            }
            
           finally
           {
               // Both the returned table and the connection object are disposed on every path,
               // including the error return.
               dts.Dispose();
               DB.Dispose();
           }
            
        }
       
    }
}
