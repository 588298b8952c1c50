/*
 * Code-behind for a dialog that lists workflow recipients in grdWFUser with a selection flag for
 * each row. On first load it reads the query-string options and queries active non-read-only
 * users, adding non-read-only groups unless ONLYUSERS is true. When SHOWUSER is true it inserts
 * fixed WR rows and, unless OPENFOR is PARTICIPANTS, USERGROUP property rows at the top. Each row
 * gets an icon path from its ID prefix and FLG is set for IDs contained in ITEMLIST. The DataBound
 * handler then turns FLG into grid selection, and HtmlRowPrepared names each row's check box for
 * client script.
 */
using System;
using System.Configuration;
using System.Data;
using System.Linq;
using System.Web;
using System.Web.Security;
using System.Web.UI;
using System.Web.UI.HtmlControls;
using System.Web.UI.WebControls;
using System.Web.UI.WebControls.WebParts;
using System.Globalization;
using System.Threading;
using DevExpress.Web;

namespace EvlaVia
{
    public partial class AddWFUser : System.Web.UI.Page
    {
        /// <summary>
        /// Created only on the first load and closed in Page_Load's finally block. It stays null on
        /// postbacks, so the null check there skips the close.
        /// </summary>
        DBOperation.clsSQLDBOperation objDB;

        protected override void InitializeCulture()
        {
            Thread.CurrentThread.CurrentCulture = new CultureInfo(System.Configuration.ConfigurationManager.AppSettings["LNCulture"], false);
            Thread.CurrentThread.CurrentUICulture = new CultureInfo(System.Configuration.ConfigurationManager.AppSettings["LNCulture"], false);
            base.InitializeCulture();
        }

        public AddWFUser()
        {
        }

        protected void Page_Load(object sender, EventArgs e)
        {
            string itemList;
            bool triggeredbyuser = false;
            bool onlydocumentowner = false;
            try
            {
                if (!IsPostBack)
                {
                    // OPENFOR, SHOWUSER and ITEMLIST are read without a null check, so the page
                    // expects all three in the query string. ONLYUSERS, TRIGGEREDBYUSER and
                    // ONLYINITIATOR are optional and default to false when missing or empty.
                    hdnOpenFor["OPENFOR"] = Request["OPENFOR"].ToString().Trim();
                    bool onlyUser = false;
                    if (((Request["ONLYUSERS"] != null)) && Request["ONLYUSERS"] != "")
                    {
                        onlyUser = Convert.ToBoolean(Request["ONLYUSERS"].ToString().Trim());
                    }
                    bool showUser = Convert.ToBoolean(Request["SHOWUSER"].ToString().Trim());
                    itemList = Request["ITEMLIST"].ToString().Trim();
                    if ((Request["TRIGGEREDBYUSER"] != null) && Request["TRIGGEREDBYUSER"] != "")
                    {
                        triggeredbyuser = Convert.ToBoolean(Request["TRIGGEREDBYUSER"].ToString().Trim());
                    }

                    if ((Request["ONLYINITIATOR"] != null) && Request["ONLYINITIATOR"] != "")
                    {
                        onlydocumentowner = Convert.ToBoolean(Request["ONLYINITIATOR"].ToString().Trim());
                    }

                    // Stored as the text "True" or "False" in the hidden field so client script
                    // can read it.
                    hdnOpenFor["TRIGGEREDBYUSER"] = triggeredbyuser.ToString();

                    DataTable dtUser = new DataTable();

                    objDB = new DBOperation.clsSQLDBOperation(Common.GetConnStr());
                    objDB.OpenConnection();

                    if (onlyUser)
                    {
                        // Every row gets the same four columns (FLG, ATTACHMENTID, ATTACHMENTNAME,
                        // PATH) so the rows inserted below and the grid columns can rely on them.
                        // Ordering by the first two ID characters groups rows by prefix.
                        dtUser = objDB.cmdDataTable("SELECT CAST(0 AS BIT) AS FLG,USERID AS ATTACHMENTID,FULLNAME AS ATTACHMENTNAME,'PATH' AS PATH FROM USERMASTER WHERE DELFLAG='1' AND READONLYUSER=0 AND ACTIVE='1' ORDER BY SUBSTRING(USERID,1,2),ATTACHMENTNAME");
                        this.grdWFUser.Columns["ATTACHMENTNAME"].Caption = Resources.Resource.Cap_Users;
                        // Single quotes inside the SelectUsers resource text would end the
                        // JavaScript string literal.
                        string strscript = "window.parent._WinDocBrowser.SetHeaderText('" + Resources.Resource.SelectUsers + "');";
                        ScriptManager.RegisterClientScriptBlock(this, this.GetType(), "alert", strscript, true);
                    }
                    else
                    {
                        dtUser = objDB.cmdDataTable("SELECT * FROM (SELECT CAST(0 AS BIT) AS FLG,USERID AS ATTACHMENTID,FULLNAME AS ATTACHMENTNAME,'PATH' AS PATH FROM USERMASTER WHERE DELFLAG='1' AND READONLYUSER=0 AND ACTIVE='1' UNION SELECT CAST(0 AS BIT) AS FLG, GROUPID,GROUPNAME,'PATH' AS PATH FROM GROUPMASTER WHERE READONLYGROUP=0) TBL ORDER BY SUBSTRING(ATTACHMENTID,1,2),ATTACHMENTNAME");
                    }

                    DataRow dr;
                    if (showUser)
                    {
                        int systemflagindex = 0;

                        // With ONLYINITIATOR only two fixed rows are placed first; otherwise six.
                        // systemflagindex records the next free slot after them (2 or 6).
                        if (onlydocumentowner)
                        {
                            dr = dtUser.NewRow();
                            dr["FLG"] = 0;
                            dr["ATTACHMENTID"] = "WR0005";
                            dr["ATTACHMENTNAME"] = Resources.Resource.WRInitiatorUser;
                            dtUser.Rows.InsertAt(dr, 0);

                            dr = dtUser.NewRow();
                            dr["FLG"] = 0;
                            dr["ATTACHMENTID"] = "WR0006";
                            dr["ATTACHMENTNAME"] = Resources.Resource.WRDocumentOwner;
                            dtUser.Rows.InsertAt(dr, 1);
                            systemflagindex = 2;
                        }
                        else
                        {
                            dr = dtUser.NewRow();
                            dr["FLG"] = 0;
                            dr["ATTACHMENTID"] = "WR0001";
                            dr["ATTACHMENTNAME"] = Resources.Resource.WRManager;
                            dtUser.Rows.InsertAt(dr, 0);

                            dr = dtUser.NewRow();
                            dr["FLG"] = 0;
                            dr["ATTACHMENTID"] = "WR0002";
                            dr["ATTACHMENTNAME"] = Resources.Resource.WRWatchers;
                            dtUser.Rows.InsertAt(dr, 1);

                            dr = dtUser.NewRow();
                            dr["FLG"] = 0;
                            dr["ATTACHMENTID"] = "WR0003";
                            dr["ATTACHMENTNAME"] = Resources.Resource.WRInitiators;
                            // Set here, but the prefix loop below assigns PATH again for every WR
                            // row.
                            dr["PATH"] = @"images\WorkFlow\Aqua_Ball.png";
                            dtUser.Rows.InsertAt(dr, 2);

                            dr = dtUser.NewRow();
                            dr["FLG"] = 0;
                            dr["ATTACHMENTID"] = "WR0004";
                            dr["ATTACHMENTNAME"] = Resources.Resource.WRParticipants;
                            dtUser.Rows.InsertAt(dr, 3);

                            dr = dtUser.NewRow();
                            dr["FLG"] = 0;
                            dr["ATTACHMENTID"] = "WR0005";
                            dr["ATTACHMENTNAME"] = Resources.Resource.WRInitiatorUser;
                            dtUser.Rows.InsertAt(dr, 4);

                            dr = dtUser.NewRow();
                            dr["FLG"] = 0;
                            dr["ATTACHMENTID"] = "WR0006";
                            dr["ATTACHMENTNAME"] = Resources.Resource.WRDocumentOwner;
                            dtUser.Rows.InsertAt(dr, 5);
                            systemflagindex = 6;
                        }

                        // Property rows of type USERGROUP go right after the fixed rows in query
                        // order. For example, with six fixed rows and two properties, the
                        // properties land at indexes 6 and 7 and the queried users and groups
                        // follow from index 8.
                        if (hdnOpenFor["OPENFOR"].ToString() != "PARTICIPANTS")
                        {
                            DataTable dtsm = objDB.cmdDataTable("SELECT PROPERTYID,PROPERTYNAME FROM PROPERTIES WHERE DATATYPE='USERGROUP'");
                            for (int i = 0; i < dtsm.Rows.Count; i++)
                            {
                                dr = dtUser.NewRow();
                                dr["FLG"] = 0;
                                dr["ATTACHMENTID"] = dtsm.Rows[i]["PROPERTYID"];
                                dr["ATTACHMENTNAME"] = dtsm.Rows[i]["PROPERTYNAME"];
                                dtUser.Rows.InsertAt(dr, systemflagindex);
                                systemflagindex++;
                            }
                            dtsm.Dispose();
                        }
                    }

                    for (int i = 0; i < dtUser.Rows.Count; i++)
                    {
                        // The match is a substring test on the raw ITEMLIST text, not on a split
                        // list. For example, ITEMLIST "UR0012,GR0003" flags both IDs. An empty
                        // list flags nothing.
                        if (itemList != "" && itemList.Contains(dtUser.Rows[i]["ATTACHMENTID"].ToString()))
                        {
                            dtUser.Rows[i]["FLG"] = 1;
                        }
                        // The icon depends only on the first two ID characters. WR0005 and WR0006
                        // get their own icons and every other WR row gets Aqua_Ball. An ID with no
                        // known prefix keeps the PATH it already had.
                        if (dtUser.Rows[i]["ATTACHMENTID"].ToString().StartsWith("UR"))
                        {
                            dtUser.Rows[i]["PATH"] = @"images\WorkFlow\user.png";
                        }
                        else if (dtUser.Rows[i]["ATTACHMENTID"].ToString().StartsWith("GR"))
                        {
                            dtUser.Rows[i]["PATH"] = @"images\WorkFlow\group.png";
                        }
                        else if (dtUser.Rows[i]["ATTACHMENTID"].ToString().StartsWith("PR"))
                        {
                            dtUser.Rows[i]["PATH"] = @"images\WorkFlow\list_users.png";
                        }
                        else if (dtUser.Rows[i]["ATTACHMENTID"].ToString().StartsWith("WR"))
                        {
                            if (dtUser.Rows[i]["ATTACHMENTID"].ToString().Trim() == "WR0005")
                            {
                                dtUser.Rows[i]["PATH"] = @"images\WorkFlow\wf-initiator.png";
                            }
                            else if (dtUser.Rows[i]["ATTACHMENTID"].ToString().Trim() == "WR0006")
                            {
                                dtUser.Rows[i]["PATH"] = @"images\WorkFlow\list_users.png";
                            }
                            else
                            {
                                dtUser.Rows[i]["PATH"] = @"images\WorkFlow\Aqua_Ball.png";
                            }
                        }
                    }

                    // Marks all rows as unchanged before binding, so the edits above are part of
                    // the data rather than pending changes.
                    dtUser.AcceptChanges();
                    this.grdWFUser.DataSource = dtUser;
                    this.grdWFUser.DataBind();
                }
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
            finally
            {
                if (objDB != null)
                {
                    objDB.closeConnection();
                }
            }
        }

        protected void grdWFUser_HtmlRowPrepared(object sender, ASPxGridViewTableRowEventArgs e)
        {
            try
            {
                if (e.RowType == GridViewRowType.Data)
                {
                    // Only runs when the grid has a text column named "Icon". The row check box is
                    // looked up in that column's template.
                    GridViewDataTextColumn fileNameColumn = (sender as ASPxGridView).Columns["Icon"] as GridViewDataTextColumn;
                    if (fileNameColumn != null)
                    {
                        ASPxCheckBox chkbox =
    (sender as ASPxGridView).FindRowCellTemplateControl
    (e.VisibleIndex, fileNameColumn, "chkBox") as ASPxCheckBox;
                        // The client name includes the visible index, so script can reach each
                        // row's box. For example, the fourth visible row gets "chkBox3".
                        chkbox.ClientInstanceName = "chkBox" + e.VisibleIndex.ToString();
                    }
                }
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }

        private void customizecolumn()
        {
        }


        protected void grdWFUser_DataBound(object sender, EventArgs e)
        {
            try
            {
                for (int i = 0; i < grdWFUser.VisibleRowCount; i++)
                {
                    // FLG is read back through its text form, and each row with a true flag is
                    // selected. This is how the ITEMLIST matches appear as preselected rows.
                    if (Convert.ToBoolean(grdWFUser.GetRowValues(i, new string[] { "FLG" }).ToString()))
                    {
                        grdWFUser.Selection.SelectRow(i);
                    }
                }
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
            
        }

        
    }
}
