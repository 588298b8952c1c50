/*
 * Lets a user create or edit a shareable link to an item identified by FFID, with an optional
 * password and expiry date. The first load copies TOKENID, MODE and FFID from the query string
 * into ViewState. In edit mode ("E") it fills the form from the SHARELINK row; otherwise it draws
 * random tokens until one is unused and shows the resulting SharedLink.aspx URL. A later postback
 * with event argument "SHARE" calls saveLink, which updates or inserts the row, records an audit
 * event and calls the parent window to close.
 */
using System;
using System.Web;
using System.Web.UI;
using System.Configuration;
using System.Threading;
using System.Globalization;
using DBOperation;
using System.Data;
using System.Collections;
using System.Web.UI.HtmlControls;
using System.Text;
using DevExpress.Web.ASPxTreeList;
using DevExpress.Web;
using System.IO;
using System.Security.Cryptography;

namespace EvlaVia
{
    public partial class SharedLinkConfig : Page
    {
        #region variables
        clsSQLDBOperation objDB;
        string appPath;
        /// <summary>
        /// Parallel lists of parameter names, values, SQL types and sizes: saveLink fills them
        /// index by index, so the nth entry of each list describes the same parameter.
        /// </summary>
        ArrayList arrParam;
        ArrayList arrValue;
        ArrayList arrDBType;
        ArrayList arrSize;
        /// <summary>
        /// Created once and shared by every page instance; NextSecure locks on it while drawing
        /// bytes.
        /// </summary>
        private static readonly RandomNumberGenerator rng = RandomNumberGenerator.Create();
        #endregion variables

        protected override void InitializeCulture()
        {
            // Culture and UI culture both come from the LNCulture setting; false ignores user
            // overrides, so formatting follows only the named culture.
            Thread.CurrentThread.CurrentCulture = new CultureInfo(ConfigurationManager.AppSettings["LNCulture"], false);
            Thread.CurrentThread.CurrentUICulture = new CultureInfo(ConfigurationManager.AppSettings["LNCulture"], false);
            base.InitializeCulture();
        }

        protected void Page_Load(object sender, EventArgs e)
        {
            try
            {
                if (!IsPostBack)
                {
                    // Kept in ViewState so the values survive to the SHARE postback, where
                    // saveLink reads them without the query string.
                    ViewState["TOKENID"] = Request.QueryString["TOKENID"];
                    ViewState["MODE"] = Request.QueryString["MODE"];
                    ViewState["FFID"] = Request.QueryString["FFID"];

                    objDB = new clsSQLDBOperation(Common.GetConnStr());
                    objDB.OpenConnection();

                    txtNamePath.Text = Request.QueryString["NAMEPATH"];

                    appPath = string.Format("{0}://{1}{2}{3}",
                        HttpContext.Current.Request.Url.Scheme,
                        HttpContext.Current.Request.Url.Host,
                        HttpContext.Current.Request.Url.Port == 80 ? string.Empty :
                        ":" + HttpContext.Current.Request.Url.Port,
                        HttpContext.Current.Request.ApplicationPath);

                    if (!appPath.EndsWith("/"))
                    {
                        appPath += "/";
                    }

                    // Edit mode locks the password inputs and the link box; a stored password
                    // shows only as the checked box, the reset link and the stored hash in hdnPwd.
                    if (ViewState["MODE"].ToString() == "E")
                    {
                        btnShare.Text = Resources.Resource.btn_caption_save;
                        lblPwd.ClientEnabled = false;
                        lblConfPwd.ClientEnabled = false;
                        txtPwd.ClientEnabled = false;
                        txtConfPwd.ClientEnabled = false;
                        dynamic.Enabled = false;

                        DataTable dtShare = new DataTable();
                        dtShare = objDB.cmdDataTable("SELECT * FROM SHARELINK WHERE TOKENID='" + ViewState["TOKENID"].ToString().Replace("'", "''") + "'");
                        if (dtShare.Rows.Count > 0)
                        {
                            dynamic.Text = appPath + "SharedLink.aspx?TokenID=" + dtShare.Rows[0]["TOKENID"].ToString();
                            // ViewState takes the token back from the row, so the later UPDATE
                            // matches the stored value.
                            ViewState["TOKENID"] = dtShare.Rows[0]["TOKENID"].ToString();

                            if ((bool)dtShare.Rows[0]["SETPWD"])
                            {
                                hlReset.ClientVisible = true;
                                chkPassword.Checked = true;
                                hdnPwd.Value = dtShare.Rows[0]["PWD"].ToString();
                            }

                            // A NULL EXPIREDT means no expiry was set; the date box and its label
                            // are then disabled.
                            if (dtShare.Rows[0]["EXPIREDT"] != DBNull.Value)
                            {
                                chkExpiry.Checked = true;
                                dtExp.Value = (DateTime)dtShare.Rows[0]["EXPIREDT"];
                            }
                            else 
                            {
                                lblDt.ClientEnabled = false;
                                dtExp.ClientEnabled = false;
                            }
                        }
                    }
                    else
                    {
                        hlReset.ClientVisible = false;
                        dynamic.Enabled = true;
                        // New link: the expiry picker defaults to today and the optional inputs
                        // start disabled through EnableDisable.
                        dtExp.Date = DateTime.Today;

                        ViewState["TOKENID"] = GetTokenID();

                        // Tokens are redrawn until none matches a SHARELINK row, so the token
                        // shown was unused when checked; with 13 random letters a clash is rare
                        // and the loop body seldom runs.
                        while ((int)objDB.cmdExecuteScalar("SELECT COUNT(TOKENID) FROM SHARELINK WHERE TOKENID='" + ViewState["TOKENID"] + "'") != 0)
                        {
                            ViewState["TOKENID"] = GetTokenID();
                        }
                        dynamic.Text = appPath + "SharedLink.aspx?TokenID=" + ViewState["TOKENID"];

                        EnableDisable();
                    }

                    objDB.closeConnection();                    
                }
                else if (Request[postEventArgumentID] == "SHARE")
                {
                    saveLink();
                }
            }
            catch (Exception ex)
            {
                if (objDB != null) objDB.closeConnection();
                Common.Error_Display(ex);
            }
            finally
            {
                // Runs on every request, whether it succeeded or failed, so the client's
                // processing overlay is hidden each time.
                ScriptManager.RegisterClientScriptBlock(this, GetType(), "alert", "HideProcessWindow();", true);
            }
        }

        /// <summary>
        /// Opens its own connection, because the first load closed the one it used. It then checks
        /// whether FFID already has a token; if so, it switches to edit and updates that row
        /// instead of inserting a second link for the item.
        /// </summary>
        public void saveLink()
        {
            try
            {
                arrParam = new ArrayList();
                arrValue = new ArrayList();
                arrDBType = new ArrayList();
                arrSize = new ArrayList();

                objDB = new clsSQLDBOperation(Common.GetConnStr());
                objDB.OpenConnection();

                // A scalar result of "-1" is taken to mean FFID has no link; any other value is
                // used as the existing token.
                string existingToken = objDB.cmdExecuteScalar("SELECT TOKENID FROM SHARELINK WHERE FFID='" + ViewState["FFID"].ToString().Replace("'", "''") + "'").ToString();
                if (existingToken != "-1")
                {
                    ViewState["MODE"] = "E";
                    ViewState["TOKENID"] = existingToken;
                }

                if (ViewState["MODE"].ToString() == "E")
                {
                    // Edit changes only the password flag, the password and the expiry; the row's
                    // FFID and USERID stay as first saved.
                    arrParam.Add("SETPWD");
                    arrValue.Add(chkPassword.Checked == true ? 1 : 0);
                    arrDBType.Add(System.Data.SqlDbType.Bit);
                    arrSize.Add(1);

                    arrParam.Add("PWD");
                    // the password box opens disabled: left empty, the link keeps its password
                    arrValue.Add(txtPwd.Text == "" ? Common.Query("SELECT PWD FROM SHARELINK WHERE TOKENID = @p0", ViewState["TOKENID"]).Rows[0]["PWD"] : GalbeRio.ModMain.HashSharePassword(txtPwd.Text.ToString()));
                    arrDBType.Add(System.Data.SqlDbType.NVarChar);
                    arrSize.Add(150);

                    arrParam.Add("EXPIREDT");
                    arrValue.Add(chkExpiry.Checked == true ? dtExp.Value : (object)DBNull.Value);
                    arrDBType.Add(System.Data.SqlDbType.DateTime);
                    arrSize.Add(8);

                    arrParam.Add("TOKENID");
                    arrValue.Add(ViewState["TOKENID"]);
                    // Char(25) fits every generated token, which is 22 to 25 characters long (see
                    // GetTokenID).
                    arrDBType.Add(System.Data.SqlDbType.Char);
                    arrSize.Add(25);

                    objDB.cmdExecuteNonQuery("UPDATE SHARELINK SET SETPWD=@SETPWD,PWD=@PWD,EXPIREDT=@EXPIREDT WHERE TOKENID=@TOKENID", arrParam, arrValue, arrDBType, arrSize);

                    Common.AddEvent(ViewState["FFID"].ToString(), AuditEvent.Shared, Resources.Resource.AuditRemarks_ShareEdited, AuditAccess.Access);
                }
                else
                {
                    arrParam.Add("TOKENID");
                    arrValue.Add(ViewState["TOKENID"]);
                    arrDBType.Add(System.Data.SqlDbType.Char);
                    arrSize.Add(25);

                    arrParam.Add("FFID");
                    arrValue.Add(ViewState["FFID"].ToString());
                    arrDBType.Add(System.Data.SqlDbType.Char);
                    arrSize.Add(10);

                    arrParam.Add("USERID");
                    arrValue.Add(clsAppSetting.ApplicationSetting.UserID);
                    arrDBType.Add(System.Data.SqlDbType.Char);
                    arrSize.Add(6);

                    arrParam.Add("SETPWD");
                    arrValue.Add(chkPassword.Checked == true ? 1 : 0);
                    arrDBType.Add(System.Data.SqlDbType.Bit);
                    arrSize.Add(1);

                    arrParam.Add("PWD");
                    // With no password chosen PWD is NULL; otherwise only the hash of the typed
                    // text is stored.
                    arrValue.Add(chkPassword.Checked == true ? GalbeRio.ModMain.HashSharePassword(txtPwd.Text.ToString()) : (object)DBNull.Value);
                    arrDBType.Add(System.Data.SqlDbType.NVarChar);
                    arrSize.Add(150);

                    arrParam.Add("EXPIREDT");
                    arrValue.Add(chkExpiry.Checked == true ? dtExp.Value : (object)DBNull.Value);
                    arrDBType.Add(System.Data.SqlDbType.DateTime);
                    arrSize.Add(8);

                    objDB.cmdExecuteNonQuery("INSERT INTO SHARELINK(TOKENID,FFID,USERID,SETPWD,PWD,EXPIREDT) VALUES(@TOKENID,@FFID,@USERID,@SETPWD,@PWD,@EXPIREDT)", arrParam, arrValue, arrDBType, arrSize);

                    Common.AddEvent(ViewState["FFID"].ToString(), AuditEvent.Shared, string.Format(Resources.Resource.AuditRemarks_ShareCreated, dynamic.Text.ToString().Trim()), AuditAccess.Access);

                    // The cached grid table in Session gets the new token on the row whose ID
                    // equals FFID, so the grid shows the link without a reload; with no match the
                    // cache is left unchanged.
                    DataTable gridData = (DataTable)Session["GridData"];
                    DataRow[] drRows = null;
                    drRows = gridData.Select("[" + gridData.Columns["ID"].ToString() + "] = '" + ViewState["FFID"].ToString().Replace("'", "''") + "'");
                    if (drRows.Length > 0)
                    {
                        drRows[0]["TOKENID"] = ViewState["TOKENID"];
                    }
                }

                objDB.closeConnection();

                // Reached only when the save did not throw; it calls closePublicLink(false) in the
                // parent window.
                ScriptManager.RegisterClientScriptBlock(this, GetType(), "", "window.parent.closePublicLink(false);", true);
            }
            catch (Exception ex)
            {
                if (objDB != null) objDB.closeConnection();
                Common.Error_Display(ex);
            }
        }

        /// <summary>
        /// Reads four random bytes as an unsigned integer and takes it modulo max, giving 0 to
        /// max-1 (max 26 gives 0 to 25); a max of zero or less returns 0. The lock serializes use
        /// of the shared generator across concurrent requests.
        /// </summary>
        private static int NextSecure(int max)
        {
            if (max <= 0)
            {
                return 0;
            }
            byte[] bytes = new byte[4];
            lock (rng)
            {
                rng.GetBytes(bytes);
            }
            return (int)(BitConverter.ToUInt32(bytes, 0) % (uint)max);
        }
        
        /// <summary>
        /// The lower bound is inclusive and the upper bound exclusive: RandomNumber(76, 681) gives
        /// 76 to 680, and an empty or inverted range returns min.
        /// </summary>
        public int RandomNumber(int min, int max)
        {
            if (max <= min)
            {
                return min;
            }

            return min + NextSecure(max - min);
        }

        /// <summary>
        /// Each character is 65 plus 0 to 25, i.e. 'A' to 'Z'; lowerCase lowers the whole string,
        /// and a size of 0 returns an empty string.
        /// </summary>
        private string RandomString(int size, bool lowerCase)
        {
            StringBuilder builder = new StringBuilder();

            for (int i = 0; i < size; i++)
            {
                char ch = Convert.ToChar(65 + NextSecure(26));
                builder.Append(ch);
            }
            if (lowerCase)
            {
                return builder.ToString().ToLower();
            }
            return builder.ToString();
        }

        /// <summary>
        /// Alternates letter groups with numbers: 13 letters in all (3, 2, 2, 1, 2, 3), three
        /// numbers of 2 or 3 digits (76..680, 89..146, 37..644) and one of 3 digits (126..455). The
        /// length therefore runs from 22 to 25; for example
        /// "abc"+"512"+"QR"+"300"+"de"+"F"+"101"+"gh"+"ijk"+"40" is 24 characters.
        /// </summary>
        public string GetTokenID()
        {
            StringBuilder strId = new StringBuilder();

            strId.Append(RandomString(3, true));

            strId.Append(RandomNumber(76, 681));
            strId.Append(RandomString(2, false));
            strId.Append(RandomNumber(126, 456));
            strId.Append(RandomString(2, true));
            strId.Append(RandomString(1, false));
            strId.Append(RandomNumber(89, 147));
            strId.Append(RandomString(2, true));
            strId.Append(RandomString(3, true));
            strId.Append(RandomNumber(37, 645));

            return strId.ToString();
        }

        /// <summary>
        /// Disables the password and expiry inputs and their labels on the client; a new link
        /// starts with them off.
        /// </summary>
        public void EnableDisable()
        {
            try
            {
                lblPwd.ClientEnabled = false;
                lblConfPwd.ClientEnabled = false;
                txtPwd.ClientEnabled = false;
                txtConfPwd.ClientEnabled = false;
                lblDt.ClientEnabled = false; ;
                dtExp.ClientEnabled = false;
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }
    }
}
